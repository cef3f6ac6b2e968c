' Stand-in for the Windows Script Host's COM object "WScript.Shell", which is not here: only
' CreateShortcut(path).TargetPath, read from the .lnk file itself (the shell link format).
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly Target As String = ""

    ''' <summary>
    ''' The target is the link info's local base path followed by its common path suffix; a link
    ''' without link info or without a local path has "" as its target.
    ''' </summary>
    Public Sub New(ByVal PathLink As String)
        Dim b As Byte() = IO.File.ReadAllBytes(PathLink)
        Dim Flags As Integer = BitConverter.ToInt32(b, &H14)
        Dim p As Integer = &H4C
        If (Flags And 1) <> 0 Then p += 2 + BitConverter.ToUInt16(b, p)
        If (Flags And 2) = 0 OrElse (BitConverter.ToInt32(b, p + 8) And 1) = 0 Then Exit Sub
        Target = ReadString(b, p + BitConverter.ToInt32(b, p + 16)) & ReadString(b, p + BitConverter.ToInt32(b, p + 24))
    End Sub

    Public ReadOnly Property TargetPath As String
        Get
            Return Target
        End Get
    End Property

    Private Shared Function ReadString(ByVal b As Byte(), ByVal Start As Integer) As String
        Return Text.Encoding.Default.GetString(b, Start, Array.IndexOf(b, CByte(0), Start) - Start)
    End Function
End Class
