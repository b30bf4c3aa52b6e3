Imports System.IO

''' <summary>
''' Reads and writes an INI file of [section] lines and key=value lines, as frmMain's BS* and INI*
''' helpers use it. Sections and keys match without regard to case. The file is read anew on every
''' call, so several IniFile objects on one path see each other's writes.
''' </summary>
Public Class IniFile
    Private ReadOnly Path As String

    Public Sub New(ByVal iniPath As String)
        Path = iniPath
    End Sub

    Private Function ReadLines() As List(Of String)
        If File.Exists(Path) Then Return New List(Of String)(File.ReadAllLines(Path))
        Return New List(Of String)
    End Function

    ''' <summary>The index of the [section] line, or -1.</summary>
    Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Equals(lines(i).Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The index of the first line after the section's last line.</summary>
    Private Shared Function SectionEnd(ByVal lines As List(Of String), ByVal start As Integer) As Integer
        Dim i As Integer = start + 1
        While i < lines.Count AndAlso Not lines(i).TrimStart().StartsWith("[")
            i += 1
        End While
        Return i
    End Function

    ''' <summary>The index of the key's line inside the section that starts at start, or -1.</summary>
    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal start As Integer, ByVal key As String) As Integer
        For i As Integer = start + 1 To SectionEnd(lines, start) - 1
            Dim eq As Integer = lines(i).IndexOf("="c)
            If eq > 0 AndAlso String.Equals(lines(i).Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, Section)
        If start < 0 Then Return DefaultValue
        Dim at As Integer = FindKey(lines, start, Key)
        If at < 0 Then Return DefaultValue
        Return lines(at).Substring(lines(at).IndexOf("="c) + 1).Trim()
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, Section)
        If start < 0 Then
            lines.Add("[" & Section & "]")
            lines.Add(Key & "=" & Value)
        Else
            Dim at As Integer = FindKey(lines, start, Key)
            If at >= 0 Then
                lines(at) = Key & "=" & Value
            Else
                ' New keys go after the section's last non-blank line.
                Dim last As Integer = SectionEnd(lines, start)
                While last - 1 > start AndAlso lines(last - 1).Trim() = ""
                    last -= 1
                End While
                lines.Insert(last, Key & "=" & Value)
            End If
        End If
        File.WriteAllLines(Path, lines)
    End Sub

    Public Sub DeleteSection(ByVal Section As String)
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, Section)
        If start < 0 Then Exit Sub
        lines.RemoveRange(start, SectionEnd(lines, start) - start)
        File.WriteAllLines(Path, lines)
    End Sub

    Public Sub DeleteKeyandValue(ByVal Section As String, ByVal Key As String)
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, Section)
        If start < 0 Then Exit Sub
        Dim at As Integer = FindKey(lines, start, Key)
        If at < 0 Then Exit Sub
        lines.RemoveAt(at)
        File.WriteAllLines(Path, lines)
    End Sub
End Class
