''' <summary>
''' Reads and writes one key of an .ini style file (Settings.cfg, a drive's autorun.inf) as Windows'
''' profile functions do: section and key names match whatever their case, the value is the text
''' after the first "=" trimmed, and WriteString keeps every other line.
''' </summary>
Public Class INI
    Private ReadOnly FileName As String

    Public Sub New(ByVal FileName As String)
        Me.FileName = FileName
    End Sub

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim Lines As List(Of String) = ReadLines(), Last As Integer
        Dim i As Integer = FindKey(Lines, Section, Key, Last)
        If i < 0 Then Return DefaultValue
        Return Lines(i).Substring(Lines(i).IndexOf("="c) + 1).Trim
    End Function

    ''' <summary>
    ''' Replaces the key's line, or adds the key at the end of its section, adding the section (and
    ''' the file) when missing.
    ''' </summary>
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lines As List(Of String) = ReadLines(), Last As Integer
        Dim i As Integer = FindKey(Lines, Section, Key, Last)
        If i >= 0 Then
            Lines(i) = Key & "=" & Value
        ElseIf Last >= 0 Then
            Lines.Insert(Last, Key & "=" & Value)
        Else
            Lines.Add("[" & Section & "]")
            Lines.Add(Key & "=" & Value)
        End If
        IO.File.WriteAllLines(FileName, Lines)
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(FileName) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(FileName))
    End Function

    ''' <summary>
    ''' Returns the index of the key's line in the section, or -1. Last is set to the index after the
    ''' section's last non-blank line, or -1 when there is no such section.
    ''' </summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef Last As Integer) As Integer
        Dim InSection As Boolean = False
        Last = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim s As String = Lines(i).Trim
            If s.StartsWith("[") Then
                InSection = String.Equals(s.Trim("["c, "]"c).Trim, Section, StringComparison.OrdinalIgnoreCase)
                If InSection Then Last = i + 1
            ElseIf InSection AndAlso s <> "" Then
                Last = i + 1
                Dim e As Integer = s.IndexOf("="c)
                If e > 0 AndAlso String.Equals(s.Substring(0, e).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function
End Class
