' Drives Form1 by its controls as a user would, under Xvfb, against the PostgreSQL stand-in and
' iisreset.exe that stubs/postgresql-windows.sh sets up.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the whole program through modCommon.Main, which only returns once its window is closed, so
''' the checks have to run from a timer inside the application's own message loop.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsBackupModeWithDefaultsAndEndClosesTheWindow()
        Dim shown As Form1 = Nothing
        Dim state As String = ""
        ' A Windows Forms timer ticks on the UI thread, so the handler can read controls and click
        ' buttons directly; the 200 ms delay gives Main time to show the window.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               ' Single fails the test if Main opened no Form1 or more than one.
                               shown = Application.OpenForms.OfType(Of Form1)().Single()
                               ' Records the startup state of every control as one string, so a
                               ' single assertion compares them all in order.
                               state = String.Join("|", shown.optSel1.Checked, shown.txtDbNm.Text, shown.txtFile.Text,
                                                   shown.CheckBox3.Checked, shown.CheckBox3.Enabled, shown.lblPass.Text,
                                                   shown.CheckBox4.Checked, shown.CheckBox2.Checked, shown.txtDb.Text)
                               ' Clicking the end button closes the window, which ends the message
                               ' loop and lets Main return to the assertions.
                               shown.cmdEnd.PerformClick()
                           End Sub
        t.Start()
        modCommon.Main()

        Assert.Equal("True|||True|False|パスワードファイルが存在しません|True|True|D:\PostgreSQL\9.6", state)
        Assert.True(shown.IsDisposed)
        ' Main leaves these module-level values set: the temporary folder path and non-empty
        ' ExPath and UserName.
        Assert.Equal(Path.GetTempPath(), TmpPath)
        Assert.NotEqual("", ExPath)
        Assert.NotEqual("", UserName)
    End Sub
End Class

Public Class Form1Tests
    Implements IDisposable

    Private Const Database As String = "dbuty_test"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own freshly shown form and
    ''' starts with no dump file.
    ''' </summary>
    Private ReadOnly Form As New Form1
    Private ReadOnly DumpFile As String = Path.Combine(Path.GetTempPath(), "dbuty_test.bk")

    Public Sub New()
        Form.Show()
        File.Delete(DumpFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
    End Sub

    ' Runs answer on the next modal dialog, from a timer, while the dialog waits for the user.
    Private Shared Sub OnDialog(answer As Action(Of Form))
        ' Polls every 100 ms because the dialog only appears after the click that opens it, and
        ' that click blocks until the dialog is closed.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' Only a form shown modally counts, so the main form is never
                               ' answered by mistake.
                               Dim dialog = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Modal)
                               If dialog IsNot Nothing Then
                                   t.Stop()
                                   answer(dialog)
                               End If
                           End Sub
        t.Start()
    End Sub

    Private Shared Sub ClickButton(dialog As Form, text As String)
        dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = text).PerformClick()
    End Sub

    ' Fills the fields, sets batch mode (off unless asked), clicks 実行 and answers the confirmation.
    Private Sub Execute(dbName As String, fileName As String, Optional answer As String = "Yes", Optional batch As Boolean = False)
        Form.txtDbNm.Text = dbName
        Form.txtFile.Text = fileName
        ' Sets batch mode explicitly every time, so no earlier test or default decides it.
        Form.CheckBox4.Checked = batch
        ' Registers the answer before clicking, since PerformClick does not return until the
        ' confirmation is closed.
        OnDialog(Sub(d) ClickButton(d, answer))
        Form.cmdExe.PerformClick()
    End Sub

    Private Shared Function Psql(dbName As String, sql As String) As String
        ' -w stops psql from prompting for a password, and -tA prints bare unaligned rows, so a
        ' count comes back as just "3". The SQL goes inside double quotes, so it must not contain
        ' any itself.
        Dim info As New ProcessStartInfo("psql", "-w -U postgres -tA -d " & dbName & " -c """ & sql & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(info)
            ' Reads all output before WaitForExit, so a full output pipe cannot leave both
            ' processes waiting on each other.
            Dim output = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Sub CreateDatabaseWithRows()
        ' Dropping first means every run starts from exactly three rows, whatever an earlier run
        ' left behind.
        Psql("postgres", "DROP DATABASE IF EXISTS " & Database)
        Psql("postgres", "CREATE DATABASE " & Database)
        Psql(Database, "CREATE TABLE item (id int); INSERT INTO item VALUES (1), (2), (3)")
    End Sub

    <Fact>
    Public Sub ModeSwitchEnablesIisControlOnlyForRestore()
        Form.optSel2.PerformClick()
        Assert.True(Form.CheckBox3.Enabled)
        Form.optSel1.PerformClick()
        Assert.False(Form.CheckBox3.Enabled)
    End Sub

    <Fact>
    Public Sub DriveBoxesSetThePostgreSqlFolderOneAtATime()
        Form.CheckBox1.Checked = True
        Assert.Equal("C:\PostgreSQL\9.6", Form.txtDb.Text)
        Assert.False(Form.CheckBox2.Checked)
        Form.CheckBox2.Checked = True
        Assert.Equal("D:\PostgreSQL\9.6", Form.txtDb.Text)
        Assert.False(Form.CheckBox1.Checked)
    End Sub

    <Fact>
    Public Sub BrowseForANewBackupFilePutsItsPathInTheFileField()
        OnDialog(Sub(d)
                     ' Matches the exact ComboBox type with the DropDown style to find the file
                     ' name box among the dialog's other combo boxes.
                     d.Controls.OfType(Of ComboBox)().Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso
                                                                 c.DropDownStyle = ComboBoxStyle.DropDown).Text = DumpFile
                     ClickButton(d, "Open")
                 End Sub)
        Form.cmdSel2.PerformClick()
        Assert.Equal(DumpFile, Form.txtFile.Text)
    End Sub

    <Fact>
    Public Sub ExecuteChecksTheFieldsAndStopsOnNo()
        ' With both fields empty, the database name is checked first; the file is only checked
        ' once a name is given.
        Form.cmdExe.PerformClick()
        Assert.Equal("データベース名を指定して下さい。", Form.lblMessage.Text)
        Assert.True(Form.txtDbNm.Focused)

        Form.txtDbNm.Text = Database
        Form.cmdExe.PerformClick()
        Assert.Equal("退避・復元ファイルを指定して下さい。", Form.lblMessage.Text)
        Assert.True(Form.txtFile.Focused)

        Execute(Database, DumpFile, "No")
        ' Answering No leaves the message empty and writes no dump file.
        Assert.Equal("", Form.lblMessage.Text)
        Assert.False(File.Exists(DumpFile))
    End Sub

    <Fact>
    Public Sub BackupWritesACustomFormatDump()
        CreateDatabaseWithRows()
        Execute(Database, DumpFile)
        Assert.Equal("退避処理終了", Form.lblMessage.Text)
        ' A custom-format pg_dump file begins with the bytes PGDMP.
        Assert.Equal("PGDMP", New String(File.ReadAllText(DumpFile).Take(5).ToArray()))
    End Sub

    <Fact>
    Public Sub BackupOfAMissingDatabaseShowsTheFailure()
        Execute("dbuty_missing", DumpFile)
        Assert.Equal("退避処理に失敗しました。", Form.lblMessage1.Text)

        ' Repeats the failure in batch mode to show that both modes report it in the same label.
        Execute("dbuty_missing", DumpFile, batch:=True)
        Assert.Equal("退避処理に失敗しました。", Form.lblMessage1.Text)
    End Sub

    <Fact>
    Public Sub RestoreWithIisControlBringsTheRowsBackEvenIntoADroppedDatabase()
        CreateDatabaseWithRows()
        Execute(Database, DumpFile)
        ' Deleting the rows before restoring means the count of 3 can only come from the dump.
        Psql(Database, "DELETE FROM item")
        Form.optSel2.PerformClick()
        Form.CheckBox3.Checked = True
        Execute(Database, DumpFile)
        Assert.Equal("復元処理終了", Form.lblMessage.Text)
        Assert.Equal("3", Psql(Database, "SELECT count(*) FROM item"))

        ' dropdb fails on a missing database; the restore goes on.
        Psql("postgres", "DROP DATABASE " & Database)
        Execute(Database, DumpFile)
        Assert.Equal("復元処理終了", Form.lblMessage.Text)
        Assert.Equal("3", Psql(Database, "SELECT count(*) FROM item"))
    End Sub

    <Fact>
    Public Sub RestoreShowsTheMessageOfTheFailedStep()
        File.WriteAllText(DumpFile, "not a dump")
        Form.optSel2.PerformClick()
        Form.CheckBox3.Checked = False
        Execute(Database, DumpFile)
        Assert.Equal("復元処理に失敗しました。", Form.lblMessage1.Text)

        Dim savedPath = Environment.GetEnvironmentVariable("PATH")
        ' Narrowing PATH hides iisreset.exe, so stopping IIS fails before the restore starts and
        ' its own message is shown.
        Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
        Try
            Form.CheckBox3.Checked = True
            Execute(Database, DumpFile)
            Assert.Equal("IIS 停止に失敗しました。", Form.lblMessage1.Text)
        Finally
            ' PATH is shared by the whole test process, so it is put back even when the assertion
            ' fails.
            Environment.SetEnvironmentVariable("PATH", savedPath)
        End Try
    End Sub
End Class
