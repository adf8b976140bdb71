' Stand-in for the IniFile library that Logger.vb imports, which no package registry serves.
' It holds only what its callers use and hands the parsing on to ini-parser-netstandard.
Imports IniParser
Imports IniParser.Model

Namespace IniFile

    Public Class IniFile
        Private ReadOnly data As IniData

        Public Sub New(ByVal path As String, ByVal caseSensitive As Boolean)
            Dim parser As New FileIniDataParser()
            parser.Parser.Configuration.CaseInsensitive = Not caseSensitive
            ' A key that appears twice does not fail the file: the last value wins.
            parser.Parser.Configuration.AllowDuplicateKeys = True
            parser.Parser.Configuration.OverrideDuplicateKeys = True
            data = parser.ReadFile(path)
        End Sub

        ''' <summary>
        ''' The keys of a section in file order; an absent section yields none.
        ''' </summary>
        Public Function GetKeys(ByVal section As String) As IEnumerable(Of IniKey)
            Dim keys As New List(Of IniKey)
            If data.Sections.ContainsSection(section) Then
                For Each key As KeyData In data.Sections(section)
                    keys.Add(New IniKey With {.Name = key.KeyName, .Value = key.Value})
                Next
            End If
            Return keys
        End Function
    End Class

    Public Class IniKey
        Public Property Name As String
        Public Property Value As String
    End Class

End Namespace
