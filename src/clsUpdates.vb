Imports System.IO
Imports System.Net

''' <summary>
''' The update check of the Help menu and of the start (modLtBod.HelpMenu, frmMain_Shown), written
''' from its callers. The update location is a folder or a web address (http/https) holding
''' version.txt: its first line is the version offered (compared with VERSION as a number, as in
''' "4.00"), its second the installer's file name in the same place. A newer version, when the user
''' accepts it, is copied to the temp folder and its path handed back to be run on shutdown.
''' </summary>
Public Class clsUpdates

    Private Const VersionFile As String = "version.txt"

    ''' <summary>
    ''' Raised while checking and fetching: Value out of MaxValue, with a status text. Value 0
    ''' starts the progress display.
    ''' </summary>
    Public Event Progress(ByVal Value As Integer, ByVal MaxValue As Integer, ByVal Text As String)
    Public Event ProgressComplete()

    Private mAppName As String
    Private mWebSite As String

    ''' <summary>
    ''' AppName names the program in the messages; WebSite is shown as the place to fetch a new
    ''' version by hand when the automatic fetch fails. Neither is contacted.
    ''' </summary>
    Public Sub New(ByVal AppName As String, ByVal WebSite As String)
        mAppName = AppName
        mWebSite = WebSite
    End Sub

    ''' <summary>
    ''' Checks UpdateLocation for a version newer than this one and, if the user agrees, fetches
    ''' its installer. Returns True when it was fetched: ShutdownCommandline then holds the
    ''' installer's path, to be started when the program closes. ShowMessages False (the check at
    ''' the start) says nothing unless a newer version is found; True also reports that the
    ''' program is up to date or that the location could not be read.
    ''' </summary>
    Public Function UpdatesInstalled(ByVal UpdateLocation As String, ByVal ShowMessages As Boolean, ByRef ShutdownCommandline As String) As Boolean
        Dim Lines() As String
        UpdateLocation = Trim(UpdateLocation)
        Try
            RaiseEvent Progress(0, 100, "Checking for updates...")
            If UpdateLocation = "" Then Throw New ApplicationException("No update location has been configured (Help > Configure Updates...).")
            Using sr As New StreamReader(OpenLocation(UpdateLocation, VersionFile, Nothing))
                Lines = sr.ReadToEnd.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            End Using
            If Lines.Length < 2 OrElse Val(Lines(0)) = 0 OrElse Trim(Lines(1)) = "" Then Throw New ApplicationException(VersionFile & " does not hold a version number and an installer file name.")
            RaiseEvent ProgressComplete()
        Catch ex As Exception
            RaiseEvent ProgressComplete()
            If ShowMessages Then MessageBox.Show(String.Format("Unable to check for updates at {0}:{1}{1}{2}", UpdateLocation, vbCrLf, ex.Message),
                mAppName & " Updates", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

        Dim NewVersion As String = Trim(Lines(0)), Installer As String = Trim(Lines(1))
        If Val(NewVersion) <= Val(VERSION) Then
            If ShowMessages Then MessageBox.Show(String.Format("You have the latest version of {0} ({1}).", mAppName, VERSION),
                mAppName & " Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If MessageBox.Show(String.Format("Version {0} of {1} is available; you have version {2}.{3}{3}Do you want to install it now? {1} will close to run the installer.",
            NewVersion, mAppName, VERSION, vbCrLf), mAppName & " Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return False

        Dim TempFile As String = Path.Combine(Path.GetTempPath, Path.GetFileName(Installer))
        Try
            Dim Size As Long
            Using src As Stream = OpenLocation(UpdateLocation, Installer, Size), dst As New FileStream(TempFile, FileMode.Create)
                Dim buf(65535) As Byte, n As Integer, Done As Long
                Dim Text As String = "Fetching " & Path.GetFileName(Installer) & "..."
                RaiseEvent Progress(0, 100, Text)
                Do
                    n = src.Read(buf, 0, buf.Length)
                    If n <= 0 Then Exit Do
                    dst.Write(buf, 0, n)
                    Done += n
                    ' Percent from 1 to 99: 0 would restart the display and 100 end it before
                    ' ProgressComplete. An unknown size shows as half way.
                    RaiseEvent Progress(If(Size > 0, CInt(Math.Max(1, Math.Min(99, Done * 99 \ Size))), 50), 100, Text)
                Loop
            End Using
            RaiseEvent ProgressComplete()
        Catch ex As Exception
            RaiseEvent ProgressComplete()
            Try
                If File.Exists(TempFile) Then File.Delete(TempFile)
            Catch
            End Try
            MessageBox.Show(String.Format("Unable to fetch {0} from {1}:{2}{2}{3}{2}{2}You can get the latest version of {4} from {5}.",
                Installer, UpdateLocation, vbCrLf, ex.Message, mAppName, mWebSite), mAppName & " Updates", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

        ShutdownCommandline = TempFile
        Return True
    End Function

    ''' <summary>
    ''' Opens FileName in the location: through WebClient for an http(s) or ftp address, from the
    ''' folder otherwise. Size receives the length when known, else 0.
    ''' </summary>
    Private Function OpenLocation(ByVal Location As String, ByVal FileName As String, ByRef Size As Long) As Stream
        If Location Like "http://*" Or Location Like "https://*" Or Location Like "ftp://*" Then
            Dim wc As New WebClient
            Dim s As Stream = wc.OpenRead(New Uri(New Uri(Location.TrimEnd("/"c) & "/"), FileName))
            Size = Val(wc.ResponseHeaders?("Content-Length"))
            Return s
        Else
            Dim f As String = Path.Combine(Location, FileName)
            Size = New FileInfo(f).Length
            Return File.OpenRead(f)
        End If
    End Function

End Class
