/*
 * Runs print and design jobs over data tables, data readers and data sets, and checks the text the
 * engine leaves next to the project. A few further tests check an event and option values. Every
 * test that reads output gets a fresh folder from Project and runs the job inside a using block,
 * so the component is disposed first. It then reads the result once through Output, which also
 * deletes the folder.
 */
using System;
using System.Data;
using System.IO;
using evrilix.ListLabel13;
using evrilix.ListLabel13.Dom;
using Xunit;

// What the wrapper hands the engine when a job prints or designs bound data. The stand-in engine
// (stubs/cmll13) writes it to <project>.txt, which these tests read. Printing needs an X display
// (the wrapper calls Application.DoEvents): run under xvfb-run.
public class PrintTests
{
    static string Project()
    {
        // The "N" format gives 32 hex digits without hyphens, so tests never share a folder even
        // though the project file name is the same every time.
        string dir = Path.Combine(Path.GetTempPath(), "ll13tests_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return Path.Combine(dir, "report.lst");
    }

    // the stand-in's output; the test's folder goes with it
    static string Output(string project)
    {
        // ChangeExtension turns .../report.lst into .../report.txt.
        string text = File.ReadAllText(Path.ChangeExtension(project, ".txt"));
        // The folder is deleted recursively right after reading, so each project's output can be
        // read only once. Assertions work on the returned string.
        Directory.Delete(Path.GetDirectoryName(project), true);
        return text;
    }

    /// <summary>
    /// The table name becomes the prefix of field names when the table is bound directly. The
    /// assertions expect 12.0 to reach the engine as "12".
    /// </summary>
    static DataTable Deliveries()
    {
        DataTable table = new DataTable("Lieferungen");
        table.Columns.Add("Sorte", typeof(string));
        table.Columns.Add("Menge", typeof(double));
        table.Rows.Add("Gala", 830.5);
        table.Rows.Add("Braeburn", 12.0);
        return table;
    }

    // The program's call: Print(0, List, file, False, mode, box, Handle, title, options, "").
    static void Print(ListLabel ll, string project)
    {
        // Every print test uses this one call: preview mode with a zero window handle. The title
        // "Test" is what the dialog title test looks for.
        ll.Print(0, LlProject.List, project, false, LlPrintMode.Preview, LlBoxType.StandardWait, IntPtr.Zero, "Test", false, "");
    }

    [Fact]
    public void BoundTableRowsReachTheEngineAsRecordsWithTheirFields()
    {
        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            ll.SetDataBinding(Deliveries());
            Print(ll, project);
        }
        string text = Output(project);
        // The match is exact, including newlines and two-space indents. The string column arrives
        // as Text and the double column as Numeric.
        Assert.Contains("Record 1\n  Field Lieferungen.Sorte = Gala (Text)\n  Field Lieferungen.Menge = 830.5 (Numeric)\n", text);
        Assert.Contains("Record 2\n  Field Lieferungen.Sorte = Braeburn (Text)\n  Field Lieferungen.Menge = 12 (Numeric)\n", text);
        Assert.Contains("End 1 page(s), 2 record(s)", text);
    }

    [Fact]
    public void VariablesOfANewPageReachTheEngineWithTheirTypes()
    {
        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            // These variables must appear under "Page 1" ahead of "Record 1". That shows the
            // handler runs before the first record is handed over.
            ll.AutoDefineNewPage += delegate
            {
                ll.Variables.Add("Betrieb", "Hof Ölberg");
                ll.Variables.Add("Jahr", 2024);
                ll.Variables.Add("Neuanlage", true);
                ll.Variables.Add("Datum", new DateTime(2024, 1, 2));
                // DBNull is expected as an empty value typed Text. The explicit Numeric type on
                // the next line keeps the text "0000" as it is but types it Numeric.
                ll.Variables.Add("Leer", DBNull.Value);
                ll.Variables.Add("Kommentar", "0000", LlFieldType.Numeric);
            };
            ll.SetDataBinding(Deliveries());
            Print(ll, project);
        }
        Assert.Contains("Page 1\n  Variable Betrieb = Hof Ölberg (Text)\n  Variable Jahr = 2024 (Numeric)\n" +
                        "  Variable Neuanlage = True (Boolean)\n  Variable Datum = 45293 (Date)\n  Variable Leer =  (Text)\n" +
                        "  Variable Kommentar = 0000 (Numeric)\nRecord 1\n", Output(project));
    }

    [Fact]
    public void ReaderRowsReachTheEngineUnderTheirColumnNames()
    {
        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            ll.SetDataBinding(Deliveries().CreateDataReader());
            Print(ll, project);
        }
        string text = Output(project);
        // Fields bound from a reader carry bare column names. An LL.TableName field with an empty
        // value is expected between the two columns.
        Assert.Contains("Record 2\n  Field Sorte = Braeburn (Text)\n  Field LL.TableName =  (Text)\n  Field Menge = 12 (Numeric)\n", text);
        Assert.Contains("2 record(s)", text);
    }

    [Fact]
    public void ReaderPrintHandsTheEngineTheDialogTitle()
    {
        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            ll.SetDataBinding(Deliveries().CreateDataReader());
            Print(ll, project);
        }
        Assert.Contains("Title Test\n", Output(project));
    }

    [Fact]
    public void DataSetPrintsTheRowsOfItsRootTable()
    {
        DataSet ds = new DataSet();
        DataTable farms = ds.Tables.Add("Betriebe");
        farms.Columns.Add("Code", typeof(string));
        farms.Columns.Add("Name", typeof(string));
        farms.Rows.Add("B1", "Hof Eins");
        DataTable fields = ds.Tables.Add("Wiesen");
        fields.Columns.Add("Wiese", typeof(string));
        fields.Columns.Add("Betrieb", typeof(string));
        fields.Rows.Add("Obere Wiese", "B1");
        // The relation makes Betriebe the parent. Only its single row should print, so the child
        // row in Wiesen is not counted among the records.
        ds.Relations.Add("BetriebWiesen", farms.Columns["Code"], fields.Columns["Betrieb"]);

        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            ll.DataSource = ds;
            Print(ll, project);
        }
        string text = Output(project);
        Assert.Contains("Table Betriebe\n", text);
        Assert.Contains("Record 1\n  Field Code = B1 (Text)\n  Field Name = Hof Eins (Text)\n", text);
        Assert.Contains("1 record(s)", text);
    }

    [Fact]
    public void EmptySourceFailsToPrintButDesignsOnItsColumns()
    {
        DataTable empty = Deliveries();
        // Clearing the rows keeps the columns, so Design still sees both fields, with empty values
        // and their types.
        empty.Rows.Clear();
        string project = Project();
        using (ListLabel ll = new ListLabel())
        {
            ll.SetDataBinding(empty);
            // Printing zero rows throws LL_NoData_Exception. The same component must still be
            // usable for Design afterwards, which writes "Mode Design".
            Assert.Throws<LL_NoData_Exception>(() => Print(ll, project));
            ll.Design(0, IntPtr.Zero, "", LlProject.List, project, false);
        }
        string text = Output(project);
        Assert.Contains("Mode Design\n", text);
        Assert.Contains("  Field Lieferungen.Sorte =  (Text)\n  Field Lieferungen.Menge =  (Numeric)\n", text);
    }

    [Fact]
    public void PrintingADocumentTellsItsBeginPrintSubscribers()
    {
        bool told = false;
        // The test creates no file at this random path; it only checks that Print raises
        // BeginPrint.
        ListLabelDocument document = new ListLabelDocument(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".lsl"));
        document.BeginPrint += delegate { told = true; };
        document.Print();
        Assert.True(told);
    }

    [Fact]
    public void CallbacksTurnedOffStayOffWhenTheJobIsReopened()
    {
        // The object is built with false as its second argument. After Language is assigned again,
        // the CallbackMask option must read back as 0.
        using (ListLabel ll = new ListLabel(LlLanguage.Default, false))
        {
            ll.Language = LlLanguage.Default;
            Assert.Equal(0, ll.Core.LlGetOption(LlOption.CallbackMask));
        }
    }

    // a DOM item of a component; without public properties CopyFrom copies nothing
    class Item : ListLabelDomItem
    {
        /// <summary>
        /// Setting parentComponent ties the item to a component, so CopyFrom has a target job to
        /// act on.
        /// </summary>
        public Item(ListLabel ll) { parentComponent = ll; }
    }

    [Fact]
    public void CopyingAnItemFromAnotherComponentResetsOption139OnTheTarget()
    {
        using (ListLabel source = new ListLabel(), target = new ListLabel())
        {
            // The copy goes from an item of source onto an item of target. Only the target's
            // option 139 is then checked for 0.
            new Item(target).CopyFrom(new Item(source));
            Assert.Equal(0, target.Core.LlGetOption(139));
        }
    }
}
