''' <summary>
''' A plain INI file ([Section] lines, Key=Value lines), read and written in managed code. A
''' missing file, section or key gives the default; a write adds what is missing and keeps the
''' rest of the file. Section and key names match without regard to case.
''' </summary>
Public Class IniFile

    ''' <summary>
    ''' Every call reads the file afresh and every write rewrites it whole, so nothing is held
    ''' between calls.
    ''' </summary>
    Private ReadOnly strPath As String

    Public Sub New(ByVal Path As String)
        strPath = Path
    End Sub

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, Section, Key)
        If i < 0 Then Return DefaultValue
        ' The value is everything after the first "=", trimmed, so "k = a=b" gives "a=b".
        Return lines(i).Substring(lines(i).IndexOf("=") + 1).Trim()
    End Function

    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Integer) As Integer
        Dim n As Integer
        ' A missing key and text that is no whole number, such as "7.5", both give the default.
        If Integer.TryParse(GetString(Section, Key, ""), n) Then Return n
        Return DefaultValue
    End Function

    Public Function GetBoolean(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Boolean) As Boolean
        Dim b As Boolean
        ' Boolean.TryParse takes "True" or "false" in any case; "1" gives the default.
        If Boolean.TryParse(GetString(Section, Key, ""), b) Then Return b
        Return DefaultValue
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, Section, Key)
        If i >= 0 Then
            ' The line is rewritten with the key name as passed here, so spacing or case stored in
            ' the file is lost.
            lines(i) = Key & "=" & Value
        Else
            Dim s As Integer = FindSection(lines, Section)
            If s < 0 Then
                ' An absent section is appended at the end of the file with its one key.
                lines.Add("[" & Section & "]")
                lines.Add(Key & "=" & Value)
            Else
                ' The new key goes after the last Key=Value line of its section.
                Dim last As Integer = s
                ' Blank lines are skipped, so trailing blanks stay before the next header. In an
                ' empty section last stays s, and the key goes right under the header.
                For j As Integer = s + 1 To lines.Count - 1
                    If lines(j).Trim().StartsWith("[") Then Exit For
                    If lines(j).Trim() <> "" Then last = j
                Next
                lines.Insert(last + 1, Key & "=" & Value)
            End If
        End If
        ' WriteAllLines creates the file if it is absent.
        IO.File.WriteAllLines(strPath, lines)
    End Sub

    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        WriteString(Section, Key, CStr(Value))
    End Sub

    Public Sub WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean)
        WriteString(Section, Key, Value.ToString())
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(strPath) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(strPath))
    End Function

    Private Function FindSection(ByVal lines As List(Of String), ByVal Section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            ' The first matching header wins, so a repeated section is never searched.
            If String.Equals(lines(i).Trim(), "[" & Section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal Section As String, ByVal Key As String) As Integer
        Dim s As Integer = FindSection(lines, Section)
        If s < 0 Then Return -1
        For i As Integer = s + 1 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            ' The search ends at the next header, so a key of this name in a later section is not
            ' found.
            If line.StartsWith("[") Then Exit For
            Dim p As Integer = line.IndexOf("=")
            ' p > 0 skips lines with no "=" and lines that start with one.
            If p > 0 AndAlso String.Equals(line.Substring(0, p).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
