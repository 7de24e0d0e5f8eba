' Turns a file path into the icon Windows shows for it, through the shell's SHGetFileInfo and the
' SHFILEINFO layout declared below. Obtener_IconoDefaul copies the icon into a managed Image and
' frees the native handle, while Obtener_CursorDefault returns the raw handle. Both return Nothing
' when the path names no existing file.
Imports System.Runtime.InteropServices

Public Class IconosDefaul

    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0


    ''' <summary>
    ''' Mirrors the native SHFILEINFO record, so field order and the 260 and 80 buffer sizes must
    ''' match it for the shell to write to the right offsets.
    ''' </summary>
    Private Structure SHFILEINFO

        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String

    End Structure

    ''' <summary>
    ''' Declared Ansi, so strings cross as single-byte text, matching the ByValTStr fields of the
    ''' structure.
    ''' </summary>
    Private Declare Ansi Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Dim nIndex = 0

    Function Obtener_IconoDefaul(ByVal Archivo As String, ByVal LargeIcon As Boolean) As Image

        'Obtiene el Icono asociado a la extension del archivo, a traves de Windows

        Dim ic As Icon
        Dim lResult, Res As IntPtr
        Dim oOpenFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim sFileName As String
        Dim oShellinfo As New SHFILEINFO


        oOpenFileDialog.InitialDirectory = "c:\temp\"
        oOpenFileDialog.Filter = "All files (*.*)|*.*"
        oOpenFileDialog.FilterIndex = 2
        oOpenFileDialog.RestoreDirectory = True

        oShellinfo.szDisplayName = New String(Chr(0), 260)
        oShellinfo.szTypeName = New String(Chr(0), 80)

        sFileName = Archivo

        ' For a missing file Dir finds no match, the shell is not called and the function result
        ' stays Nothing.
        If Dir(sFileName) <> "" Then

            If LargeIcon = False Then
                ' SHGFI_ICON makes the shell create an icon in hIcon; without SHGFI_SMALLICON it
                ' returns the large size, since the large flag is zero.
                lResult = SHGetFileInfo(sFileName, 0, oShellinfo, Marshal.SizeOf(oShellinfo), SHGFI_ICON Or SHGFI_SMALLICON)
            Else
                Res = SHGetFileInfo(sFileName, 0, oShellinfo, Marshal.SizeOf(oShellinfo), SHGFI_ICON)
            End If

            ' Icon.FromHandle does not own the handle, so ToBitmap must copy the image before
            ' DestroyIcon frees it.
            ic = Icon.FromHandle(oShellinfo.hIcon)

            Obtener_IconoDefaul = ic.ToBitmap
            DestroyIcon(oShellinfo.hIcon)

        Else
        End If

    End Function

    Function Obtener_CursorDefault(ByVal Archivo As String, ByVal LargeIcon As Boolean) As IntPtr

        'Obtiene el Icono asociado a la extension del archivo, a traves de Windows


        Dim ic As Icon
        Dim lResult, Res As IntPtr
        Dim oOpenFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim sFileName As String
        Dim oShellinfo As New SHFILEINFO


        oOpenFileDialog.InitialDirectory = "c:\temp\"
        oOpenFileDialog.Filter = "All files (*.*)|*.*"
        oOpenFileDialog.FilterIndex = 2
        oOpenFileDialog.RestoreDirectory = True

        oShellinfo.szDisplayName = New String(Chr(0), 260)
        oShellinfo.szTypeName = New String(Chr(0), 80)

        sFileName = Archivo

        If Dir(sFileName) <> "" Then
            If LargeIcon = False Then
                lResult = SHGetFileInfo(sFileName, 0, oShellinfo, Marshal.SizeOf(oShellinfo), SHGFI_ICON Or SHGFI_SMALLICON)
            Else
                Res = SHGetFileInfo(sFileName, 0, oShellinfo, Marshal.SizeOf(oShellinfo), SHGFI_ICON)
            End If

            ic = Icon.FromHandle(oShellinfo.hIcon)

            ' The handle is returned without being destroyed, so the caller owns it and must
            ' release it.
            Obtener_CursorDefault = oShellinfo.hIcon

        Else
        End If

    End Function


End Class
