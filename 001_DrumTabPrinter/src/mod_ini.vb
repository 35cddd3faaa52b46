''' <summary>
''' Parses an INI-style text file into nested Ini, Section and Parameter arrays and looks up values
''' case-insensitively. readIni reads the whole file, splits it on CRLF only and trims each line;
''' bracketed lines start a new section, and each "name=value" line is added to the current
''' parameter list. That list is attached to a section when the next header appears, and once more
''' after the loop. getIniValue checks every section whose name matches and returns the value of the
''' first matching key, trimmed. For example, "[A]" then "x = 5 " gives getIniValue(ini, "a", "X") =
''' "5", because the name is trimmed while parsing and the value only at lookup.
''' </summary>
Friend Module mod_ini

    Public Class Ini
        Public Sections() As Section
    End Class

    Public Class Section
        Public Parameters() As Parameter
        Public Name As String
    End Class

    Public Class Parameter
        Public Name As String
        Public Value As String
    End Class

    ''' <summary>
    ''' Sections are stored only when the next header appears and once after the loop, so a file
    ''' without headers, or the keys before the first header, yield a section named "".
    ''' </summary>
    Public Function readIni(ByVal file As String) As Ini
        Dim res As New Ini()
        Dim temp As String
        Dim data() As String
        Dim sections() As Section = {}
        Dim l_parameters() As Parameter = {}
        Dim i As Integer
        Dim section As String
        Dim line As String
        Dim sline() As String
        Dim parName As String
        Dim parValue As String

        temp = My.Computer.FileSystem.ReadAllText(file)
        data = Split(temp, vbCrLf)
        section = ""
        For i = 0 To UBound(data)
            line = data(i).Trim()
            If line.StartsWith("[") And line.EndsWith("]") Then
                If section <> "" Or UBound(l_parameters) >= 0 Then
                    ReDim Preserve sections(UBound(sections) + 1)
                    sections(UBound(sections)) = New Section()
                    sections(UBound(sections)).Parameters = l_parameters
                    sections(UBound(sections)).Name = section
                    l_parameters = {}
                End If
                section = line.TrimStart(CType("[", Char())).TrimEnd(CType("]", Char()))
            Else
                sline = Split(line, "=")
                ' Only lines with exactly one "=" are kept, so "a=b=c" and lines without "=" are
                ' dropped. Spaces around a name are trimmed.
                If UBound(sline) = 1 Then
                    parName = sline(0).Trim()
                    parValue = sline(1)
                    ReDim Preserve l_parameters(UBound(l_parameters) + 1)
                    l_parameters(UBound(l_parameters)) = New Parameter()
                    l_parameters(UBound(l_parameters)).Name = parName
                    l_parameters(UBound(l_parameters)).Value = parValue
                End If
            End If
        Next
        ReDim Preserve sections(UBound(sections) + 1)
        sections(UBound(sections)) = New Section()
        sections(UBound(sections)).Parameters = l_parameters
        sections(UBound(sections)).Name = section

        res.Sections = sections
        Return res
    End Function

    Public Function getIniValue(ByVal ini As Ini, ByVal section As String, ByVal name As String) As String
        Dim i2 As Integer
        Dim i As Integer
        For i = 0 To UBound(ini.Sections)
            If ini.Sections(i).Name.ToLower() = section.ToLower() Then
                For i2 = 0 To UBound(ini.Sections(i).Parameters)
                    If ini.Sections(i).Parameters(i2).Name.ToLower() = name.ToLower() Then
                        Return ini.Sections(i).Parameters(i2).Value.Trim()
                    End If
                Next
            End If
        Next

        'no se encuentra
        Return Nothing

    End Function
End Module
