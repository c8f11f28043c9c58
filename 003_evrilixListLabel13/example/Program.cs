using System;
using System.Data;
using System.IO;
using evrilix.ListLabel13;

// Prints a DataTable through the wrapper and the stand-in engine (stubs/cmll13): its rows as
// records, two variables on each page. The stand-in writes what it received to Example.txt beside
// the project file Example.lst (or the project named as the argument), which is then shown.
class Program
{
    static void Main(string[] args)
    {
        string project = Path.GetFullPath(args.Length > 0 ? args[0] : "Example.lst");

        DataTable table = new DataTable("Lieferungen");
        table.Columns.Add("Sorte", typeof(string));
        table.Columns.Add("Menge", typeof(double));
        table.Columns.Add("Datum", typeof(DateTime));
        table.Rows.Add("Golden Delicious", 1250.5, new DateTime(2024, 9, 16));
        table.Rows.Add("Gala", 830.0, new DateTime(2024, 9, 18));

        using (ListLabel ll = new ListLabel())
        {
            ll.AutoDefineNewPage += delegate
            {
                ll.Variables.Add("Betrieb", "Musterhof");
                ll.Variables.Add("Wirtschaftsjahr", 2024);
            };
            ll.SetDataBinding(table);
            ll.Print(null, LlProject.List, project, false, LlPrintMode.Normal, LlBoxType.None, IntPtr.Zero, "Example", false, "");
        }

        Console.Write(File.ReadAllText(Path.ChangeExtension(project, ".txt")));
    }
}
