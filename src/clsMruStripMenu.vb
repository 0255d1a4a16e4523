Imports System.IO

''' <summary>
''' The recent-files (MRU) list of the File menu, written for frmMain from its callers. The files
''' show as numbered items under the given menu item, the most recent first; clicking one calls
''' the handler given to New with the item's index (0 = most recent) and its file name. The list
''' is kept with SaveSetting/GetSetting in the "Recent Files" section of the program's settings.
''' </summary>
Public Class clsMruStripMenu

    Public Delegate Sub ClickedHandler(ByVal Number As Integer, ByVal FileName As String)

    Private Const Section As String = "Recent Files"

    Private mMenu As ToolStripMenuItem
    Private mClicked As ClickedHandler
    Private mAppName As String
    Private mMaxEntries As Integer
    Private mFiles As New List(Of String)

    ''' <summary>
    ''' RegistryKeyName is the key SaveSetting uses for an application ("Software\VB and VBA
    ''' Program Settings\AppName"); its AppName part names the settings (registry keys ignore
    ''' case, so "LtBod" is REGAPP's key).
    ''' </summary>
    Public Sub New(ByVal RecentFileMenuItem As ToolStripMenuItem, ByVal Clicked As ClickedHandler, ByVal RegistryKeyName As String, ByVal MaxEntries As Integer)
        mMenu = RecentFileMenuItem
        mClicked = Clicked
        mMaxEntries = Math.Max(1, MaxEntries)
        mAppName = RegistryKeyName.Substring(RegistryKeyName.LastIndexOf("\"c) + 1)
        ShowFiles()
    End Sub

    ''' <summary>
    ''' Puts FileName at the top of the list, dropping an earlier entry of the same file and the
    ''' oldest entry beyond the maximum.
    ''' </summary>
    Public Sub AddFile(ByVal FileName As String)
        If FileName Is Nothing OrElse FileName.Trim = "" Then Exit Sub
        FileName = FullName(FileName)
        Remove(FileName)
        mFiles.Insert(0, FileName)
        If mFiles.Count > mMaxEntries Then mFiles.RemoveRange(mMaxEntries, mFiles.Count - mMaxEntries)
        ShowFiles()
    End Sub

    Public Sub RemoveFile(ByVal FileName As String)
        If FileName Is Nothing OrElse FileName.Trim = "" Then Exit Sub
        Remove(FullName(FileName))
        ShowFiles()
    End Sub

    Public Sub LoadFromRegistry()
        mFiles.Clear()
        For i As Integer = 1 To mMaxEntries
            Dim s As String = GetSetting(mAppName, Section, "File" & i, "")
            If s <> "" AndAlso Not mFiles.Exists(Function(f) String.Compare(f, s, True) = 0) Then mFiles.Add(s)
        Next
        ShowFiles()
    End Sub

    ''' <summary>
    ''' Writes File1 to FileN for the entries and clears the keys of any the list no longer has.
    ''' </summary>
    Public Sub SaveToRegistry()
        For i As Integer = 1 To mMaxEntries
            SaveSetting(mAppName, Section, "File" & i, If(i <= mFiles.Count, mFiles(i - 1), ""))
        Next
    End Sub

    ''' <summary>
    ''' A relative name (e.g. from the command line) is made absolute; a rooted one is kept as given.
    ''' </summary>
    Private Function FullName(ByVal FileName As String) As String
        Try
            Return If(Path.IsPathRooted(FileName), FileName, Path.GetFullPath(FileName))
        Catch ex As Exception
            Return FileName
        End Try
    End Function

    Private Sub Remove(ByVal FileName As String)
        mFiles.RemoveAll(Function(f) String.Compare(f, FileName, True) = 0)
    End Sub

    ''' <summary>
    ''' Rebuilds the menu's items: "&amp;1 file" and so on, with the full path in the Tag and the
    ''' tooltip and long paths shortened in the middle. The menu item is disabled when empty.
    ''' </summary>
    Private Sub ShowFiles()
        mMenu.DropDownItems.Clear()
        For i As Integer = 0 To mFiles.Count - 1
            Dim s As String = mFiles(i)
            If s.Length > 60 Then s = s.Substring(0, 25) & "..." & s.Substring(s.Length - 32)
            Dim mi As New ToolStripMenuItem(String.Format("&{0} {1}", i + 1, s.Replace("&", "&&")))
            mi.Tag = mFiles(i)
            mi.ToolTipText = mFiles(i)
            AddHandler mi.Click, AddressOf Item_Click
            mMenu.DropDownItems.Add(mi)
        Next
        mMenu.Enabled = mFiles.Count > 0
    End Sub

    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim mi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If mClicked IsNot Nothing Then mClicked(mMenu.DropDownItems.IndexOf(mi), CStr(mi.Tag))
    End Sub

End Class
