''' <summary>
''' Backs up or restores a PostgreSQL database by running its command-line tools directly or through
''' batch files in the application folder. cmdExe_Click checks that a database name and file are
''' given and asks for confirmation. It then picks one of four routines from optSel1 (backup or
''' restore) and CheckBox4 (batch or direct). Each routine shows progress in lblMessage and the
''' failing step in lblMessage1, and returns False when RunAs gives a value above zero. The restore
''' routines can stop IIS before the restore and start it again afterwards when CheckBox3 is
''' checked. On load, the form chooses the tools folder by drive and switches batch mode on when no
''' password file is found.
''' </summary>
Public Class Form1
    Private Function DB_Backup() As Boolean
        'DB バックアップ
        Dim bSts As Boolean = False
        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""
        Try
            lblMessage.Text = "退避処理開始"
            'バックアップコマンド実行
            If RunAs(txtDb.Text & "\bin\pg_dump.exe", " -f " & QuoteArg(txtFile.Text) & " -w -F c -v -h localhost -p 5432 -U postgres " & QuoteArg(txtDbNm.Text)) > 0 Then
                lblMessage1.Text = "退避処理に失敗しました。"
                Return bSts
            End If
            lblMessage.Text = "退避処理終了"
            lblMessage1.Text = ""
            bSts = True
        Catch ex As Exception
            lblMessage.Text = "退避処理に失敗しました。 " & ex.Message
        End Try
        Return bSts
    End Function

    ''' <summary>
    ''' Runs the steps in this order: optional IIS stop, drop, create, pg_restore, optional IIS
    ''' start. There is a 500 ms Sleep between steps. Returns True only if every required step
    ''' reports zero or less.
    ''' </summary>
    Private Function DB_Restore() As Boolean
        'DB 復元
        Dim bSts As Boolean = False
        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""
        Try
            lblMessage.Text = "復元処理開始"
            If CheckBox3.Checked Then  'IIS の制御を行う
                lblMessage1.Text = "IIS 停止"
                If RunAs("iisreset.exe", " /stop") > 0 Then
                    lblMessage1.Text = "IIS 停止に失敗しました。"
                    Return bSts
                End If
            End If
            Sleep(500)
            'db 削除
            If RunAs(txtDb.Text & "\bin\dropdb.exe", " -w -U postgres " & QuoteArg(txtDbNm.Text)) > 0 Then
                lblMessage1.Text = "データベースの削除に失敗しました。"
                '存在しない場合などエラーの場合があるので処理を続ける。
            End If
            Sleep(500)
            'データーベース作成
            If RunAs(txtDb.Text & "\bin\createdb.exe", " -w -U postgres -T template0 -E UTF8 -l C " & QuoteArg(txtDbNm.Text)) > 0 Then
                lblMessage1.Text = "データベースの作成に失敗しました。"
                Return bSts
            End If
            Sleep(500)
            'リストア
            If RunAs(txtDb.Text & "\bin\pg_restore.exe", " -h localhost -p 5432 -U postgres -w -d " & QuoteArg(txtDbNm.Text) & " -v " & QuoteArg(txtFile.Text)) > 0 Then
                lblMessage1.Text = "復元処理に失敗しました。"
                Return bSts
            End If
            If CheckBox3.Checked Then  'IIS の制御を行う
                lblMessage1.Text = "IIS 開始"
                If RunAs("iisreset.exe", " /start") > 0 Then
                    lblMessage1.Text = "IIS 開始に失敗しました。"
                    Return bSts
                End If
            End If
            Sleep(500)
            lblMessage.Text = "復元処理終了"
            lblMessage1.Text = ""
            bSts = True
        Catch ex As Exception
            lblMessage.Text = "復元処理に失敗しました。 " & ex.Message
        End Try
        Return bSts
    End Function

    '引数を引用符で囲む
    Private Function QuoteArg(ByVal sArg As String) As String
        ' Wraps the argument in double quotes and puts a backslash before each inner quote. For
        ' example, ab"c becomes "ab\"c" and My Db becomes "My Db".
        Return """" & sArg.Replace("""", "\""") & """"
    End Function

    '-----------------------------------------
    '-- bat 実行
    '-----------------------------------------
    Private Function DB_BackupBt() As Boolean
        'DB バックアップ
        Dim bSts As Boolean = False
        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""
        Try
            lblMessage.Text = "退避処理開始"
            'バックアップコマンド実行
            If RunAs(Application.StartupPath & "\Backup.bat", QuoteArg(txtDb.Text & "\bin") & " kokuho " & QuoteArg(txtDbNm.Text) & " " & QuoteArg(txtFile.Text)) > 0 Then
                lblMessage1.Text = "退避処理に失敗しました。"
                Return bSts
            End If
            lblMessage.Text = "退避処理終了"
            lblMessage1.Text = ""
            bSts = True
        Catch ex As Exception
            lblMessage.Text = "退避処理に失敗しました。 " & ex.Message
        End Try
        Return bSts
    End Function

    Private Function DB_RestoreBt() As Boolean
        'DB 復元
        Dim bSts As Boolean = False
        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""
        Try
            lblMessage.Text = "復元処理開始"
            If CheckBox3.Checked Then  'IIS の制御を行う
                lblMessage1.Text = "IIS 停止"
                If RunAs("iisreset.exe", " /stop") > 0 Then
                    lblMessage1.Text = "IIS 停止に失敗しました。"
                    Return bSts
                End If
            End If
            Sleep(500)
            ' One Restore.bat call takes the place of the drop, create and pg_restore steps of
            ' DB_Restore. The IIS stop and start around it work the same way.
            If RunAs(Application.StartupPath & "\Restore.bat", QuoteArg(txtDb.Text & "\bin") & " kokuho " & QuoteArg(txtDbNm.Text) & " " & QuoteArg(txtFile.Text)) > 0 Then
                lblMessage1.Text = "復元処理に失敗しました。"
                Return bSts
            End If
            If CheckBox3.Checked Then  'IIS の制御を行う
                lblMessage1.Text = "IIS 開始"
                If RunAs("iisreset.exe", " /start") > 0 Then
                    lblMessage1.Text = "IIS 開始に失敗しました。"
                    Return bSts
                End If
            End If
            Sleep(500)
            lblMessage.Text = "復元処理終了"
            lblMessage1.Text = ""
            bSts = True
        Catch ex As Exception
            lblMessage.Text = "復元処理に失敗しました。 " & ex.Message
        End Try
        Return bSts
    End Function

    '------------------------------------------
    'ディレクト選択
    '------------------------------------------
    Private Sub cmdSel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel1.Click
        '**これは表示しない
        ' フォルダ選択ダイアログボックスクラスのインスタンスを作成
        Dim fbd As New FolderBrowserDialog()

        ' The dialog opens at the process current directory. cmdSel2 sets RestoreDirectory, so
        ' browsing for a file does not change this starting folder.
        Dim sDir As String = System.IO.Directory.GetCurrentDirectory()

        ' 上部に表示する説明テキストを指定する
        fbd.Description = "フォルダを指定してください。"
        ' ルートフォルダを指定する
        ' デフォルトでDesktop
        fbd.RootFolder = System.Environment.SpecialFolder.Desktop
        ' 最初に選択するフォルダを指定する
        ' RootFolder以下にあるフォルダである必要がある
        fbd.SelectedPath = sDir
        ' フォルダを作成するボタンを表示しない
        fbd.ShowNewFolderButton = False

        ' ダイアログを表示する
        If fbd.ShowDialog(Me) = DialogResult.OK Then
            ' The chosen folder becomes the install root for all four routines. They append \bin,
            ' or pass it to the batch files.
            txtDb.Text = fbd.SelectedPath
        End If
    End Sub


    Private Sub cmdSel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel2.Click
        '----------------------------------
        '-- ファイル選択
        '----------------------------------
        Dim TheOpenFileDialog As New OpenFileDialog

        ' Both modes use the same filter. Backup mode lets the user type a new file name
        ' (CheckFileExists False). Restore mode accepts only a file that already exists.
        If optSel1.Checked = True Then
            TheOpenFileDialog.Filter = "退避ファイル(*.bk)|*.bk|すべてのファイル(*.*)|*.*"
            TheOpenFileDialog.FilterIndex = 1
            TheOpenFileDialog.Title = "退避ファイルを指定してください"
            TheOpenFileDialog.CheckFileExists = False

        Else
            TheOpenFileDialog.Filter = "退避ファイル(*.bk)|*.bk|すべてのファイル(*.*)|*.*"
            TheOpenFileDialog.FilterIndex = 1
            TheOpenFileDialog.Title = "退避ファイルを選択してください"
            TheOpenFileDialog.CheckFileExists = True

        End If
        TheOpenFileDialog.RestoreDirectory = True
        TheOpenFileDialog.CheckPathExists = True

        If TheOpenFileDialog.ShowDialog() = DialogResult.OK Then
            txtFile.Text = TheOpenFileDialog.FileName
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期表示
        optSel1.Checked = True 'True:退避 False:復元
        optSel2.Checked = False
        txtDbNm.Text = ""
        txtDb.Text = ""
        txtFile.Text = ""

        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""
        lblPass.Text = ""
        ' CheckBox3 starts disabled because backup mode is selected. The optSel handlers enable it
        ' only when restore mode is chosen. Its checked state stays as it is while disabled.
        CheckBox3.Checked = True   'IIS の制御を行うのデフォルトを ON にする。
        CheckBox4.Checked = False 'バッチファイル実行のデフォルトを OFF にする。
        CheckBox3.Enabled = False

        'パスワードファイルがあるかチェック
        If FileExists("C:\Users\" & SystemInformation.UserName & "\AppData\Roaming\postgresql\pgpass.conf") = False Then
            lblPass.Text = "パスワードファイルが存在しません"
            CheckBox4.Checked = True   'バッチファイル実行をデフォルト ON にする。　
        End If

        'PostgreSQLのインストール先  (デフォルトは　C)
        If DirectoryExists("C:\PostgreSQL\9.6") = True Then
            CheckBox1.Checked = True
            txtDb.Text = "C:\PostgreSQL\9.6"
        Else
            CheckBox2.Checked = True
            txtDb.Text = "D:\PostgreSQL\9.6"
        End If

    End Sub

    ''' <summary>
    ''' CheckBox1 and CheckBox2 work as an either-or pair, and each handler can trigger the other.
    ''' Example: checking CheckBox2 clears CheckBox1. CheckBox1's else branch then sets the D path,
    ''' and CheckBox2's handler sets the D path again. Unchecking either box directly moves txtDb to
    ''' the other drive, but does not check the other box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            CheckBox2.Checked = False 'CheckBox2 を False にする
            txtDb.Text = "C:\PostgreSQL\9.6"
        Else
            CheckBox1.Checked = False
            txtDb.Text = "D:\PostgreSQL\9.6"
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            CheckBox1.Checked = False 'CheckBox1 を False にする
            txtDb.Text = "D:\PostgreSQL\9.6"
        Else
            CheckBox2.Checked = False
            txtDb.Text = "C:\PostgreSQL\9.6"
        End If
    End Sub

    '-----------------------------------
    '実行
    '-----------------------------------
    Private Sub cmdExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExe.Click

        Dim strMsg As String = ""


        If optSel1.Checked = True Then  '退避
            strMsg = "退避処理"
        Else
            strMsg = "復元処理"
        End If

        'メッセージ消す
        lblMessage.Text = ""
        lblMessage1.Text = ""

        'データベース名
        If txtDbNm.Text = "" Then
            lblMessage.Text = "データベース名を指定して下さい。"
            txtDbNm.Focus()
            Exit Sub
        End If

        'バックアップファイル名
        If txtFile.Text = "" Then
            lblMessage.Text = "退避・復元ファイルを指定して下さい。"
            txtFile.Focus()
            Exit Sub
        End If

        '処理確認
        If MessageBox.Show(strMsg & "を開始しますよろしいですか？", "データベース操作", MessageBoxButtons.YesNo) = DialogResult.No Then
            Exit Sub
        End If

        '処理
        If optSel1.Checked = True Then  '退避
            If CheckBox4.Checked = True Then  'バッチファイル DB_Backup,DB_Restore　を実行する
                Call DB_BackupBt()
            Else
                Call DB_Backup()
            End If

        Else
            If CheckBox4.Checked = True Then  'バッチファイル DB_Backup,DB_Restore　を実行する
                Call DB_RestoreBt()
            Else
                Call DB_Restore()
            End If
        End If

    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The two radio buttons each have a handler, and both fire when the choice changes. They
    ''' agree: CheckBox3 is enabled only in restore mode.
    ''' </summary>
    Private Sub optSel1_CheckedChanged(sender As Object, e As EventArgs) Handles optSel1.CheckedChanged
        If optSel1.Checked Then
            CheckBox3.Enabled = False 'IIS の制御を行う　グレイアウト
        Else
            CheckBox3.Enabled = True  'IIS の制御を行う
        End If
    End Sub

    Private Sub optSel2_CheckedChanged(sender As Object, e As EventArgs) Handles optSel2.CheckedChanged
        If optSel2.Checked Then
            CheckBox3.Enabled = True 'IIS の制御を行う
        Else
            CheckBox3.Enabled = False 'IIS の制御を行う　グレイアウト
        End If
    End Sub
End Class
