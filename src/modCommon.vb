' Shared globals and helpers for a setup program that works with PostgreSQL paths and databases.
' Main fills the executable directory, temp directory and logon user name into module fields, then
' runs Form1. The helpers wrap INI access, file and directory operations, process launching and
' waiting, drive space and logging. Most helpers swallow exceptions, report failure through their
' return value, and put the exception text into the shared Errmsg field. LogWrite depends on
' TmpPath, so it only writes to the temp directory after Main has run.
Imports System.IO

Module modCommon
    ' --- Windows win32 api constants ---
    Public Const PROCESS_QUERY_INFORMATION As Long = 1024&
    Public Const STILL_ACTIVE As Long = &H103
    Public Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
    Public Declare Function OpenProcess Lib "kernel32" Alias "OpenProcess" (ByVal dwDesiredAccess As Long, ByVal bInheritHandle As Long, ByVal dwProcessId As Long) As Long
    Public Declare Function CloseHandle Lib "kernel32" Alias "CloseHandle" (ByVal hObject As Long) As Long
    Public Declare Function GetExitCodeProcess Lib "kernel32" Alias "GetExitCodeProcess" (ByVal hProcess As Long, ByVal lpExitCode As Long) As Long
    ' --- ini file ---
    Public iniFile As String = "\kwsetup.ini"
    ' --- pg database count ---
    Public Db() As String
    Public Mode As Byte = 0

    ' -- file path
    Public ExPath As String = "" ' exe-file path
    Public TmpPath As String = "" ' temporary path
    Public UserName As String = "" ' logon user
    Public Dbdrive As String = "" ' database drive
    Public Dbpath As String = "" ' database path
    Public Pgdrive As String = "" ' pg drive
    Public Pgpath As String = "" ' pg path
    ' --- pg ---
    Public DbCount As Integer = 0 ' pg database count
    Public Pg As String = "" ' PostgreSQL data path
    Public Ver As String = "" ' pg version

    Public Exec As String = ""
    Public Errflg As Boolean = False
    ''' <summary>
    ''' Last error text, shared by every helper below; helpers overwrite it on failure and none of
    ''' them clears it, so it can hold a stale message after a later success.
    ''' </summary>
    Public Errmsg As String = ""

    Sub Main()
        ' The paths are captured before the form starts, so any code the form runs can already use
        ' ExPath, TmpPath and UserName.
        ExPath = AppDomain.CurrentDomain.BaseDirectory ' --- exe-path ---
        TmpPath = Path.GetTempPath() ' --- OS temp path of user
        UserName = System.Windows.Forms.SystemInformation.UserName ' --- ログオンユーザー名 ---

        ' Visual styles must be enabled before the first form is created, which is why this comes
        ' before Application.Run.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New Form1)

    End Sub
#Region "--- ini-file ---"
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpSiteName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
                                                        ByVal lpAppName As String, _
                                                        ByVal lpKeyName As String, _
                                                        ByVal lpString As String, _
                                                        ByVal lplSiteName As String) As Integer


    ''' <summary>
    ''' Returns the value of pKey in section pApp of pFile, or "" when the key, section or file is
    ''' missing, because the default passed is "" and the API then reports 0 characters copied.
    ''' </summary>
    Function Inifile_Read(pFile As String, pApp As String, pKey As String) As String
        Dim wkS As String = Space$(255)
        Dim rt As Integer
        Dim pDef As String

        Inifile_Read = ""
        pDef = ""
        ' The API copies at most 254 characters plus a terminating Chr(0) into the 255-space
        ' buffer, so longer values come back truncated.
        rt = GetPrivateProfileString(pApp, pKey, pDef, wkS, wkS.Length, pFile)
        If rt Then
            ' Cuts the text at the terminator, e.g. value C:\pg gives rt=5, Chr(0) at position 6,
            ' and Left(...,5) returns C:\pg.
            Inifile_Read = Left(wkS, InStr(wkS, Chr(0)) - 1)
        End If
    End Function
    ''' <summary>
    ''' Writes or creates the key; the API's success result is discarded, so failures go unreported.
    ''' </summary>
    Sub Inifile_Write(pFile As String, pApp As String, pKey As String, pParam As String)
        WritePrivateProfileString(pApp, pKey, pParam, pFile)
    End Sub
#End Region

#Region "--- copy/move/delete/file/dir ---"
    Function CopyFile(pSourceFile As String, pDestFile As String, pOvrFile As Boolean) As Boolean

        CopyFile = True
        Try
            ' File.Copy with overwrite fails on a read-only target, so the read-only bit is
            ' cleared from an existing destination first; this only happens when overwriting is
            ' allowed.
            If pOvrFile AndAlso System.IO.File.Exists(pDestFile) Then
                Dim attr As FileAttributes
                attr = System.IO.File.GetAttributes(pDestFile)
                attr = attr And Not FileAttributes.ReadOnly
                System.IO.File.SetAttributes(pDestFile, attr)
            End If
            System.IO.File.Copy(pSourceFile, pDestFile, pOvrFile)
        Catch ex As Exception
            Errmsg = ex.Message
            CopyFile = False
        End Try

    End Function
    ''' <summary>
    ''' Returns True without moving anything when the destination already exists; a failed move
    ''' returns False but leaves Errmsg unchanged because the inner Catch handles it.
    ''' </summary>
    Function FileMove(pSourceFile As String, pDestFile As String) As Boolean

        FileMove = True
        Try
            If Not System.IO.File.Exists(pDestFile) Then
                Try
                    System.IO.File.Move(pSourceFile, pDestFile)
                Catch ex As Exception
                    FileMove = False
                End Try

            End If
        Catch ex As Exception
            Errmsg = ex.Message
            FileMove = False
        End Try

    End Function
    Function DeleteFile(pDelFile As String) As Boolean

        DeleteFile = True
        Try
            Try
                ' File.Delete does not throw for a missing file, so deleting a nonexistent path
                ' still returns True; the inner Catch sets False without recording Errmsg.
                System.IO.File.Delete(pDelFile)
            Catch ex As Exception
                DeleteFile = False
            End Try
            Return DeleteFile
        Catch ex As Exception
            Errmsg = ex.Message
            DeleteFile = False
        End Try
    End Function
    Function FileExists(pCheckFile As String) As Boolean

        FileExists = True
        Try
            If System.IO.File.Exists(pCheckFile) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Errmsg = ex.Message
            Return False
        End Try

    End Function
    Function CreateDirectory(pCrtDir As String) As Boolean

        CreateDirectory = True
        Try
            System.IO.Directory.CreateDirectory(pCrtDir)
        Catch ex As Exception
            Errmsg = ex.Message
            CreateDirectory = False
        End Try

    End Function
    Function DirectoryExists(pCheckDir As String) As Boolean

        DirectoryExists = True
        Try
            If System.IO.Directory.Exists(pCheckDir) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Errmsg = ex.Message
            DirectoryExists = False
        End Try

    End Function
    ''' <summary>
    ''' Appends matches in pDir (top level only) to the caller's list rather than replacing it, so
    ''' the True result reflects any earlier entries too; a Nothing list throws and yields False.
    ''' </summary>
    Function GetAllFiles(pDir As String, pPattern As String, ByRef pFiles As ArrayList) As Boolean
        Dim FilesArr() As String

        Try
            FilesArr = System.IO.Directory.GetFiles(pDir, pPattern)

            pFiles.AddRange(FilesArr)
            If pFiles.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Errmsg = ex.Message
            GetAllFiles = False
        End Try
    End Function
    Function GetAllDirectories(pDir As String, pPattern As String, ByRef pDirs As ArrayList) As Boolean
        Dim DirsArr() As String

        Try
            DirsArr = System.IO.Directory.GetDirectories(pDir, pPattern, SearchOption.TopDirectoryOnly)

            ' Unlike GetAllFiles, this replaces the caller's list with a new one holding only the
            ' immediate subdirectories.
            pDirs = New ArrayList(DirsArr)

            If pDirs.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Errmsg = ex.Message
            GetAllDirectories = False
        End Try
    End Function
#End Region

    Function PrevInstance() As Boolean
        Try
            ' A count above 1 means another process with this executable's name is running; any
            ' exception is treated as no other instance.
            If Process.GetProcessesByName( _
                Process.GetCurrentProcess.ProcessName).Length _
                > 1 Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Function RunAs(strExecName As String, Optional strArguments As String = "") As Integer
        RunAs = 0
        Dim processInfo As New Process()
        processInfo.StartInfo.FileName = strExecName
        If strArguments <> "" Then
            processInfo.StartInfo.Arguments = strArguments
        End If
        ' The RunAs verb asks the shell to launch elevated, so a UAC prompt may appear; declining
        ' it throws and is reported as 200.
        processInfo.StartInfo.Verb = "RunAs"
        Try


            processInfo.Start()
            processInfo.WaitForExit()

            ' The result is the child's exit code; 200 stands for a launch or wait failure, so a
            ' child that itself exits with 200 looks the same.
            RunAs = processInfo.ExitCode

            processInfo.Close()
        Catch ex As Exception
            Errmsg = ex.Message
            RunAs = 200
        End Try

    End Function
    Function Process_Start(pExecPg As String, Optional Para As String = "", Optional pWait As Boolean = False) As Integer
        Dim qShell As Object = Nothing

        Process_Start = 0
        Try
            qShell = CreateObject("WScript.Shell")
            '--- 0:invisible()
            Process_Start = qShell.Run(pExecPg & " " & Para, 0, pWait)

        Catch ex As Exception
            Process_Start = -1
            Errmsg = ex.Message
        Finally
        End Try

    End Function
    Function Process_Start1(pExecPg As String, Optional Para As String = "", Optional pWait As Boolean = False) As Integer
        Dim qProc As Process = Nothing
        Process_Start1 = 0

        '=== ProcessStartInfoのインスタンスを生成 ===
        Dim p As New ProcessStartInfo()
        'コマンドを指定する
        p.FileName = pExecPg
        'シェル機能を使用する
        p.UseShellExecute = True
        '動詞を指定する
        p.Verb = "runas"
        p.Arguments = Para
        Try
            qProc = Process.Start(p)
            ' The exit code is only read when waiting, so the function returns 0 both for an
            ' unwaited launch and for a failure; only Errmsg tells them apart.
            If pWait Then
                qProc.WaitForExit()
                Process_Start1 = qProc.ExitCode
            End If
        Catch ex As Exception
            Errmsg = ex.Message
            Process_Start1 = 0
        Finally
            ' The Process object is closed and disposed on every path once started, so the
            ' returned code must be read inside the Try.
            If qProc IsNot Nothing Then
                qProc.Refresh()
                qProc.Close()
                qProc.Dispose()
                System.GC.Collect()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Pauses pWtime seconds in 100 ms slices and pumps messages between slices so the form stays
    ''' responsive, e.g. pWtime=3 loops until 3000 ms, about 30 slices. The loop runs at least once,
    ''' so 0 still waits one slice.
    ''' </summary>
    Function Process_Wait(pWtime As Integer) As Integer
        Dim sw As New System.Diagnostics.Stopwatch()
        Process_Wait = 0

        Try
            sw.Start()
            Do
                System.Threading.Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
            Loop While sw.ElapsedMilliseconds < pWtime * 1000
            sw.Stop()
        Catch ex As Exception
            Process_Wait = -1
            Errmsg = ex.Message
        Finally
            sw = Nothing
        End Try

    End Function

    '================================================================
    '    Function Name   : DrvSpace
    '
    '    Return          : Long
    '                      free bytes of the drive
    '                      -1:Error (Errmsg)
    '
    '    Arguments       : pDrv[in] drive name
    '
    '    Function        : available free space of a drive
    '---------------------------------------------------------------------------*/
    Function DrvSpace(pDrv As String) As Long
        Dim drive As System.IO.DriveInfo

        DrvSpace = 0
        Try
            ' DriveInfo accepts a letter such as C or a root such as C:\; an invalid name throws,
            ' giving -1.
            drive = New System.IO.DriveInfo(pDrv)

            DrvSpace = drive.AvailableFreeSpace
        Catch ex As Exception
            Errmsg = ex.Message
            DrvSpace = -1
        End Try

    End Function

    Function ZipFile(pMode As Byte, pZip As String, pPath As String) As Boolean

        ZipFile = True
        Return ZipFile
    End Function

    Function LogWrite(pMess As String) As Boolean
        ' GetTempPath ends with a separator, so the log lands directly in the user's temp folder;
        ' before Main sets TmpPath the name is relative to the current directory.
        Dim pLogFile As String = TmpPath & "KWSETUP.log"

        LogWrite = False
        Dim strWrite As System.IO.StreamWriter = Nothing
        Try
            ' True opens the file in append mode, creating it if needed; Encoding.Default writes
            ' in the system's ANSI code page.
            strWrite = New System.IO.StreamWriter(pLogFile, True, System.Text.Encoding.Default)
            strWrite.WriteLine(pMess)
            LogWrite = True
        Catch ex As Exception
            Errmsg = ex.Message()

        Finally
            ' The writer is closed even after a failed write so the log file is not left locked.
            If strWrite IsNot Nothing Then
                strWrite.Close()
            End If

        End Try
    End Function
End Module
