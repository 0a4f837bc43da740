' Stand-in for the Windows Script Host COM library (IWshRuntimeLibrary), which exists only on
' Windows: just the members that 003_MelteZo calls. CreateShortcut opens an existing .lnk file and
' reads its target from the file itself.

Public Interface WshShell
    Function CreateShortcut(ByVal PathLink As String) As Object
End Interface

Public Interface IWshShortcut
    ReadOnly Property TargetPath As String
End Interface

Public Class WshShellClass
    Implements WshShell

    Public Function CreateShortcut(ByVal PathLink As String) As Object Implements WshShell.CreateShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

''' <summary>
''' A Shell Link (.lnk) file: a 76-byte header whose LinkFlags tell whether a LinkTargetIDList and a
''' LinkInfo follow. The target is LinkInfo's local base path followed by its common path suffix,
''' both strings ending in a NUL; a link without a local path has an empty target.
''' </summary>
Friend Class WshShortcut
    Implements IWshShortcut

    Private Const HasLinkTargetIDList As Integer = &H1
    Private Const HasLinkInfo As Integer = &H2
    Private Const VolumeIDAndLocalBasePath As Integer = &H1
    Private ReadOnly sTargetPath As String = ""

    Public Sub New(ByVal PathLink As String)
        Dim bytes As Byte() = File.ReadAllBytes(PathLink)
        Dim iFlags As Integer = BitConverter.ToInt32(bytes, &H14)
        Dim iPos As Integer = &H4C
        If (iFlags And HasLinkTargetIDList) <> 0 Then iPos += 2 + BitConverter.ToUInt16(bytes, iPos)
        If (iFlags And HasLinkInfo) = 0 OrElse (BitConverter.ToInt32(bytes, iPos + 8) And VolumeIDAndLocalBasePath) = 0 Then Return
        sTargetPath = ReadString(bytes, iPos + BitConverter.ToInt32(bytes, iPos + 16)) & ReadString(bytes, iPos + BitConverter.ToInt32(bytes, iPos + 24))
    End Sub

    Private Shared Function ReadString(ByVal bytes As Byte(), ByVal iStart As Integer) As String
        Return Encoding.Default.GetString(bytes, iStart, Array.IndexOf(bytes, CByte(0), iStart) - iStart)
    End Function

    Public ReadOnly Property TargetPath As String Implements IWshShortcut.TargetPath
        Get
            Return sTargetPath
        End Get
    End Property
End Class
