''' <summary>
''' Lets the user pick a folder and returns its path. BrowseForFolder first stores the owner handle,
''' title and flags in the shared BInfo structure, then builds a WinForms FolderBrowserDialog whose
''' description is read back from BInfo, so the title must be stored there first. StripTerminator
''' trims a path buffer at its last null character.
''' </summary>
Module Examinardirectorio

    Public Const MAX_PATH As Integer = &H104

    Private Const BIF_RETURNONLYFSDIRS As Integer = &H1
    Private Const BIF_DONTGOBELOWDOMAIN As Integer = &H2
    Private Const BIF_STATUSTEXT As Integer = &H4
    Private Const BIF_RETURNFSANCESTORS As Integer = &H8
    Private Const BIF_BROWSEFORCOMPUTER As Integer = &H1000
    Private Const BIF_BROWSEFORPRINTER As Integer = &H2000
    Private Const BIF_BROWSEINCLUDEFILES As Integer = &H4000

    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv As Integer)
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" Alias _
    "SHBrowseForFolder" (ByRef lpbi As BROWSEINFO) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias _
    "SHGetPathFromIDList" (ByVal pidl As Integer, _
    ByVal pszPath As String) As Integer

    Public Structure BROWSEINFO
        Public hOwner As Integer
        Public pidlRoot As Integer
        Public pszDisplayName As String
        Public lpszTitle As String
        Public ulFlags As Integer
        Public lpfn As Integer
        Public lParam As Integer
        Public iImage As Integer
    End Structure

    ''' <summary>
    ''' Shared module state: each BrowseForFolder call overwrites hOwner, lpszTitle and ulFlags, so
    ''' later readers see only the most recent call's values.
    ''' </summary>
    Public BInfo As BROWSEINFO

    Public Function BrowseForFolder( _
        ByVal hWndOwner As Integer, _
        ByVal sTitle As String) As String

        Dim lpIDList As Integer
        Dim sPath As String

        With BInfo
            .hOwner = hWndOwner
            .lpszTitle = sTitle
            .ulFlags = BIF_RETURNONLYFSDIRS
        End With

        ' shell32's folder picker is Windows' own: WinForms' FolderBrowserDialog makes the same pick here.
        ' A cancelled pick returns Nothing.
        Using dialogo As New FolderBrowserDialog With {.Description = BInfo.lpszTitle}
            If dialogo.ShowDialog() = DialogResult.OK Then BrowseForFolder = dialogo.SelectedPath
        End Using

    End Function

    ''' <summary>
    ''' Cuts at the last null, so "C:\Temp" &amp; ChrW(0) gives "C:\Temp"; a string with no null, or
    ''' whose only null is at index 0, comes back unchanged.
    ''' </summary>
    Private Function StripTerminator(ByVal sInput As String) As String
        Dim iPos As Integer = sInput.LastIndexOf(ChrW(0))
        If iPos > 0 Then
            Return sInput.Substring(0, iPos)
        End If
        Return sInput
    End Function

End Module
