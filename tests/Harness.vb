Imports System.Diagnostics
Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test runs twice. Under xunit, Spawned starts this assembly again as a Mono program of its own
' (once per argument set, the arguments being the program's command line), so every run starts the
' program from scratch; in that program the test body starts H2276SAB through its Sub Main while a
' stepper on its UI thread plays the user: it presses keys and answers the dialogs.
Public Module Harness

    Private ReadOnly mstrTest As String = Environment.GetEnvironmentVariable("H2276SAB_TEST")
    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly IniFile As String = Path.Combine(Bin, "INI", "初期設定.xml")
    Public ReadOnly LayoutFile As String = Path.Combine(Bin, "INI", "H2276SAB_精算票D.xml")
    Public ReadOnly Connection As String = "Host=127.0.0.1;Port=5432;Database=h2276sab_test;Username=h2276sab;Password=h2276sab"
    ' Parent: what the last run printed. Run: its number (0, 1, ...) and the texts of the message boxes answered.
    Public Output As String
    Public RunNo As Integer
    Public ReadOnly Messages As New List(Of String)

    Public Function Spawned(ByVal objTest As Object, ByVal strRuns As String, <CallerMemberName> Optional ByVal strName As String = "") As Boolean
        If mstrTest IsNot Nothing Then Return False
        Dim strRun() As String = strRuns.Split("|"c)
        For i As Integer = 0 To strRun.Length - 1
            Dim psi As New ProcessStartInfo("mono", "--debug """ & Path.Combine(Bin, "H2276SAB.Tests.exe") & """ " & strRun(i)) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = Bin}
            psi.EnvironmentVariables("H2276SAB_TEST") = objTest.GetType().FullName & "|" & strName & "|" & i
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(psi)
                Dim tskOut = p.StandardOutput.ReadToEndAsync(), tskErr = p.StandardError.ReadToEndAsync()
                Dim blnEnded As Boolean = p.WaitForExit(120000)
                If Not blnEnded Then p.Kill()
                p.WaitForExit()
                Output = tskOut.Result & tskErr.Result
                Assert.True(blnEnded AndAlso p.ExitCode = 0, "run " & i & If(blnEnded, " failed", " hung") & ":" & vbLf & Output)
            End Using
        Next
        Return True
    End Function

    <STAThread>
    Public Sub Main()
        Dim strPart() As String = mstrTest.Split("|"c)
        RunNo = CInt(strPart(2))
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler Application.ThreadException, Sub(o, e) Fail(e.Exception)
        AddHandler AppDomain.CurrentDomain.UnhandledException, Sub(o, e) Fail(e.ExceptionObject)
        Dim typTest As Type = GetType(Harness).Assembly.GetType(strPart(0))
        Try
            typTest.GetMethod(strPart(1)).Invoke(Activator.CreateInstance(typTest), Nothing)
        Catch ex As TargetInvocationException
            Fail(ex.InnerException)
        End Try
        Console.Out.Flush()
        Environment.Exit(0)
    End Sub

    Private Sub Fail(ByVal objError As Object)
        Console.Error.WriteLine(objError)
        Console.Error.Flush()
        Environment.Exit(1)
    End Sub

    ' The settings as shipped but on the test database (strSetting: "Xml要素=値" to change), no layout
    ' file, and the test database back to the sample data, then strSQL.
    Public Sub Fresh(Optional ByVal strSQL As String = "", Optional ByVal strSetting As String = "")
        Dim strRoot As String = Bin
        Do Until File.Exists(Path.Combine(strRoot, "src", "H2276SAB.vbproj"))
            strRoot = Path.GetDirectoryName(strRoot.TrimEnd("/"c))
        Loop
        Dim strIni As String = File.ReadAllText(Path.Combine(strRoot, "src", "INI", "初期設定.xml")).Replace("Database=h2276sab;", "Database=h2276sab_test;")
        For Each strSet As String In strSetting.Split({";;"}, StringSplitOptions.RemoveEmptyEntries)
            Dim strKey As String = strSet.Split("="c)(0)
            strIni = Text.RegularExpressions.Regex.Replace(strIni, "<" & strKey & ">.*</" & strKey & ">", "<" & strKey & ">" & strSet.Substring(strKey.Length + 1) & "</" & strKey & ">")
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        File.WriteAllText(IniFile, strIni)
        File.Delete(LayoutFile)
        Sql(File.ReadAllText(Path.Combine(strRoot, "src", "DB", "schema.sql")) & File.ReadAllText(Path.Combine(strRoot, "stubs", "sample-data.sql")) & strSQL)
    End Sub

    ' A new empty folder under the temporary folder.
    Public Function NewFolder(ByVal strKind As String) As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "H2276SAB-" & strKind & "-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' Runs strSQL on the test database and gives the rows of its last result.
    Public Function Sql(ByVal strSQL As String) As DataTable
        Dim dt As New DataTable
        Using cnn As New Npgsql.NpgsqlConnection(Connection)
            cnn.Open()
            Using cmd As New Npgsql.NpgsqlCommand("SET client_min_messages = warning; " & strSQL, cnn), rd = cmd.ExecuteReader()
                Do Until rd.IsClosed
                    If rd.FieldCount > 0 Then
                        dt = New DataTable
                        dt.Load(rd)
                    ElseIf Not rd.NextResult() Then
                        Exit Do
                    End If
                Loop
            End Using
        End Using
        Return dt
    End Function

    ' Starts the program (its Sub Main) and takes the steps one after another on its UI thread: each is
    ' tried every 100 ms until it gives True. A step may open a modal screen; the next ones run while it
    ' is open (each tick comes from a new timer, as Mono does not fire a timer again while its Tick runs).
    Public Sub RunProgram(ParamArray steps() As Func(Of Boolean))
        Dim intStep As Integer = 0
        Dim datLast As Date = Now
        Dim tmr As Timer = Nothing
        Dim tick As EventHandler = Nothing
        Dim arm As Action = Sub()
                                tmr = New Timer With {.Interval = 100}
                                AddHandler tmr.Tick, tick
                                tmr.Start()
                            End Sub
        tick = Sub(o, e)
                   CType(o, Timer).Stop()
                   If intStep >= steps.Length Then Return
                   If (Now - datLast).TotalSeconds > 60 Then Fail("step " & intStep & " never became possible")
                   arm()
                   Dim i As Integer = intStep
                   intStep = i + 1
                   If steps(i)() Then datLast = Now Else intStep = i
               End Sub
        arm()
        mFrmH2276SAB.Main()
        tmr.Stop()
        Assert.Equal(steps.Length, intStep)
    End Sub

    Public ReadOnly Property Screen As Frmプリント範囲.mFrmプリント範囲
        Get
            Return gFrmプリント範囲
        End Get
    End Property

    ' The print-range screen is up with no dialog over it, and no key pressed is still at work
    ' (the program's Refresh calls let the steps run while it works).
    Public Function Ready() As Boolean
        Return mintKeysAtWork = 0 AndAlso Screen IsNot Nothing AndAlso Screen.Visible AndAlso Screen.Enabled AndAlso Screen.txt店舗From.Text <> ""
    End Function

    Public Function Await(ByVal cond As Func(Of Boolean), ByVal act As Action) As Func(Of Boolean)
        Return Function()
                   If Not cond() Then Return False
                   act()
                   Return True
               End Function
    End Function

    ' Presses function key n (13–24: with Shift) on the print-range screen.
    Public Function Press(ByVal intKey As Integer) As Func(Of Boolean)
        Return Await(AddressOf Ready, Sub()
                                          mintKeysAtWork += 1
                                          Screen.CntFP.cntFkey_Down_Chk(intKey)
                                          mintKeysAtWork -= 1
                                      End Sub)
    End Function

    Private mintKeysAtWork As Integer

    ' Types into a box of the print-range screen and leaves it for the next one.
    Public Function Enter(ByVal txt As Func(Of TextBox), ByVal strText As String) As Func(Of Boolean)
        Return Await(AddressOf Ready, Sub()
                                          txt().Focus()
                                          txt().Text = strText
                                          Screen.SelectNextControl(txt(), True, True, True, True)
                                      End Sub)
    End Function

    Private Function OpenForm(ByVal strType As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = strType AndAlso f.Visible)
    End Function

    ' Answers the message box that comes up with res, and keeps (and prints) its text.
    Public Function Reply(Optional ByVal res As DialogResult = DialogResult.OK) As Func(Of Boolean)
        Return Function()
                   Dim frm As Form = OpenForm("MessageBoxForm")
                   If frm Is Nothing Then Return False
                   Dim strText As String = CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
                   Messages.Add(strText)
                   Console.WriteLine("MessageBox: " & strText)
                   Console.Out.Flush()
                   frm.DialogResult = res
                   Return True
               End Function
    End Function

    Private Function Field(ByVal typ As Type, ByVal obj As Object, ByVal strName As String) As Object
        Return typ.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(obj)
    End Function

    ' Saves as strFile in the file dialog that comes up (Cancel when Nothing), keeping its title,
    ' folder and proposed name in Messages as "title|folder|name".
    Public Function SaveAs(ByVal strFile As String) As Func(Of Boolean)
        Return Function()
                   Dim frm As Form = OpenForm("DialogForm")
                   If frm Is Nothing Then Return False
                   Dim dlg = CType(Field(frm.GetType(), frm, "owner"), FileDialog)
                   Messages.Add(dlg.Title & "|" & dlg.InitialDirectory & "|" & dlg.FileName)
                   If strFile IsNot Nothing Then CType(Field(GetType(FileDialog), dlg, "fileNameComboBox"), ComboBox).Text = strFile
                   CType(Field(GetType(FileDialog), dlg, If(strFile Is Nothing, "cancelButton", "openSaveButton")), Button).PerformClick()
                   Return True
               End Function
    End Function

    ' Presses OK in the print dialog that comes up.
    Public Function PrintOK() As Func(Of Boolean)
        Return Function()
                   Dim frm As Form = OpenForm("DialogForm")
                   If frm Is Nothing OrElse Not TypeOf Field(frm.GetType(), frm, "owner") Is PrintDialog Then Return False
                   CType(Field(GetType(PrintDialog), Field(frm.GetType(), frm, "owner"), "accept_button"), Button).PerformClick()
                   Return True
               End Function
    End Function

    ' The PDF files the CUPS-PDF printer has written.
    Public Function Printed() As String()
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(Directory.Exists(strDir), Directory.GetFiles(strDir, "*.pdf"), New String() {})
    End Function

    ' Waits for the printer's next file after strBefore and gives its text.
    Public Function PrintedText(ByVal strBefore() As String) As String
        For i As Integer = 1 To 60
            Dim strNew As String = Printed().Except(strBefore).FirstOrDefault()
            Threading.Thread.Sleep(500)
            If strNew IsNot Nothing Then Return Run("pdftotext", "-layout """ & strNew & """ -")
        Next
        Throw New Exception("nothing was printed")
    End Function

    Public Function Run(ByVal strCommand As String, ByVal strArgs As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(strCommand, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOut
        End Using
    End Function

    ' Types strText into the one-box dialog (password, staff) that comes up and presses OK, or Cancel when Nothing.
    Public Function Answer(ByVal strText As String) As Func(Of Boolean)
        Return Function()
                   Dim frm = CType(OpenForm("mFrmPassWord"), FrmPassWord.mFrmPassWord)
                   If frm Is Nothing Then Return False
                   frm.txtPassWord.Text = strText
                   frm.DialogResult = If(strText Is Nothing, DialogResult.Cancel, DialogResult.OK)
                   Return True
               End Function
    End Function

End Module
