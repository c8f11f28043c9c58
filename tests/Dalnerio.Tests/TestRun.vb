Option Strict Off
Option Explicit On

''' <summary>
''' A run folder as a user has it: c:/Dalnerio/daten.ini (Access mode) and a Dalnerio.mdb that
''' CreateDB built from LVW.CDB and LVW.fill. Open makes a fresh copy the working folder and opens
''' it behind the licence check, with the program's own Connection_Open("Backup").
''' </summary>
Public Module TestRun
    Private sTemplate As String

    Public Function Open(Optional ByVal nJahr As Integer = 2026) As String
        If sTemplate Is Nothing Then sTemplate = MakeFolder(True)
        Dim sRun As String = MakeFolder(False)
        File.Copy(Path.Combine(sTemplate, "Dalnerio.mdb"), Path.Combine(sRun, "Dalnerio.mdb"), True)
        Directory.SetCurrentDirectory(sRun)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        If conn.State <> ObjectStateEnum.adStateClosed Then conn.Close()
        sAppPath = sRun
        Connection_Open("Backup")
        conn.Execute("INSERT INTO Einstellungen (Wirtschaftsjahr, showassistent) VALUES (" & nJahr & ", -1)")
        nWirtschaftsJahr = nJahr
        Return sRun
    End Function

    Private Function MakeFolder(ByVal bCreateDB As Boolean) As String
        Dim sRun As String = Path.Combine(Path.GetTempPath(), "dalnerio-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sRun, "c:", "Dalnerio"))
        Directory.CreateDirectory(Path.Combine(sRun, "reports"))
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini"), "[Server]" & vbLf & "Access: 1" & vbLf & "Dbpath: " & sRun & vbLf)
        If bCreateDB Then
            File.WriteAllBytes(Path.Combine(sRun, "Dalnerio.mdb"), New Byte() {})
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CreateDB.exe") & """")
            psi.WorkingDirectory = sRun
            psi.UseShellExecute = False
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Process.Start(psi).WaitForExit(120000)
        End If
        Return sRun
    End Function

    ''' <summary>Runs a SELECT and gives its first column of the first row, or Nothing.</summary>
    Public Function Scalar(ByVal sSql As String) As Object
        Dim rs As New Recordset
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Scalar = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
    End Function

    ''' <summary>What the report engine stand-in wrote for report sName in the run folder, or "" when it wrote nothing.</summary>
    Public Function Report(ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sAppPath, "reports", sName & ".txt")
        Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
    End Function

    ''' <summary>The stock grid's columns 3 to 6 (opening, purchases, use, stock) of the row named sName, joined
    ''' by "|"; Nothing when no row has that name.</summary>
    Public Function StockRow(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sName As String) As String
        Dim r As Integer = g.FindRow(sName, 1, 1, False, True, False)
        If r < 0 Then Return Nothing
        Return String.Join("|", Enumerable.Range(3, 4).Select(Function(c) CStr(g(r, c))))
    End Function

    ''' <summary>Picks the entry whose text is sText, as a user does in the list.</summary>
    Public Sub Pick(ByVal cbo As ComboBox, ByVal sText As String)
        cbo.SelectedIndex = cbo.FindStringExact(sText)
    End Sub

    ''' <summary>Brings the tab pages holding the button to the front, as a user does, and clicks it.</summary>
    Public Sub ClickOnTab(ByVal b As Button)
        Dim c As Control = b.Parent
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = c
            c = c.Parent
        Loop
        Application.DoEvents()
        b.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs act with a stand-in for the main window that stands behind the licence check: frmMain's
    ''' default instance made without its constructor (which opens the database through
    ''' Connection_Open and its licence check; that check is neither run nor passed here). It has only
    ''' the year button and the SOAP service of its one field initializer. The default instance is
    ''' taken away again afterwards.
    ''' </summary>
    Public Sub WithMainWindow(ByVal act As Action(Of frmMain))
        Dim fMain As frmMain = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmMain))
        fMain.tbWJahr = New ToolStripButton
        Dim soap = GetType(frmMain).GetProperty("sGARVIVOSoapDaten", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        soap.SetValue(fMain, Activator.CreateInstance(soap.PropertyType))
        Global.Dalnerio.My.MyProject.Forms.m_frmMain = fMain
        Try
            act(fMain)
        Finally
            Global.Dalnerio.My.MyProject.Forms.m_frmMain = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a job that ends the program (End) or starts another in a process of its own, as the
    ''' program is: a small host, made here once, calls the Public Shared Sub sJob of class t. Gives
    ''' back what the job and the programs it started wrote, and the exit code.
    ''' </summary>
    Public Function Alone(ByVal t As Type, ByVal sJob As String, ByRef nExit As Integer) As String
        Dim sHost As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Alone.exe")
        If Not File.Exists(sHost) Then
            Call New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(New CodeDom.Compiler.CompilerParameters({}, sHost, False) With {.GenerateExecutable = True},
                "static class Alone { [System.STAThread] static void Main(string[] a) { System.Reflection.Assembly.LoadFrom(a[0]).GetType(a[1]).GetMethod(a[2]).Invoke(null, null); } }")
        End If
        Dim psi As New ProcessStartInfo("mono", """" & sHost & """ """ & t.Assembly.Location & """ " & t.FullName & " " & sJob) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Alone = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            nExit = p.ExitCode
        End Using
    End Function
End Module

''' <summary>
''' Answers the message boxes and input boxes a job shows, as a user would (a box with only OK
''' gets OK), and keeps their captions and texts; the program's own dialog forms are left to the
''' test. Shown dialogs are modal, so their own message loop runs this timer.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Public Input As String = ""
    Private WithEvents tmr As New Timer With {.Interval = 100}

    Public Sub New()
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Or f.GetType.Assembly Is GetType(frmMain).Assembly Then Continue For
            Dim fText = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Seen.Add(f.Text & ": " & If(fText Is Nothing, "", fText.GetValue(f)))
            For Each t As TextBox In f.Controls.OfType(Of TextBox)()
                t.Text = Input
            Next
            Dim fButtons = f.GetType.GetField("msgbox_buttons", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            f.DialogResult = If((fText Is Nothing And Answer = DialogResult.Yes) OrElse (fButtons IsNot Nothing AndAlso fButtons.GetValue(f) = MessageBoxButtons.OK), DialogResult.OK, Answer)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
    End Sub
End Class
