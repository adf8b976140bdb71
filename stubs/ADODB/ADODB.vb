' Stand-in for ADO (ADODB) with the Visual FoxPro ODBC driver, neither of which exists here.
' It holds only what Logger.vb calls, and does the driver's work for the two statement forms the
' code sends: it reads <SourceDB>\<table>.dbf, a dBASE/FoxPro free table, itself.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace ADODB

    Public Class Connection
        Friend SourceDB As String

        Public Sub Open(ByVal connectionString As String)
            SourceDB = Regex.Match(connectionString, "SourceDB=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class ConnectionClass
        Inherits Connection
    End Class

    Public Class CommandClass
        Public Property ActiveConnection As Connection
        Public Property CommandText As String

        ''' <summary>
        ''' Answers "SELECT a,b FROM t where [not ]deleted()" and "SELECT count(*) AS n FROM t where
        ''' [not ]deleted()". Deleted=No is taken as given: deleted rows stay visible to deleted().
        ''' </summary>
        Public Function Execute() As Recordset
            Dim m As Match = Regex.Match(CommandText, "^SELECT\s+(.+?)\s+FROM\s+(\w+)\s+where\s+(not\s+)?deleted\(\)\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Statement not supported: " & CommandText)
            Dim wantDeleted As Boolean = Not m.Groups(3).Success
            Dim rows As New List(Of Dictionary(Of String, Object))
            For Each row In ReadTable(Path.Combine(ActiveConnection.SourceDB, m.Groups(2).Value & ".dbf"))
                If CBool(row("*")) = wantDeleted Then rows.Add(row)
            Next
            Dim count As Match = Regex.Match(m.Groups(1).Value, "^count\(\*\)\s+AS\s+(\w+)$", RegexOptions.IgnoreCase)
            If count.Success Then
                Dim result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                result(count.Groups(1).Value) = rows.Count
                Return New Recordset(New List(Of Dictionary(Of String, Object)) From {result})
            End If
            Dim columns As String() = m.Groups(1).Value.Split(","c).Select(Function(c) c.Trim()).ToArray()
            Return New Recordset(rows.Select(Function(r) columns.ToDictionary(Function(c) c, Function(c) r(c), StringComparer.OrdinalIgnoreCase)).ToList())
        End Function

        ' Each row maps its field names to their text, and "*" to whether the row is deleted.
        Private Shared Function ReadTable(ByVal fileName As String) As List(Of Dictionary(Of String, Object))
            Dim bytes As Byte() = File.ReadAllBytes(fileName)
            Dim recordCount As Integer = BitConverter.ToInt32(bytes, 4)
            Dim headerLength As Integer = BitConverter.ToInt16(bytes, 8)
            Dim recordLength As Integer = BitConverter.ToInt16(bytes, 10)
            Dim encoding As Encoding = Encoding.GetEncoding(1252)
            Dim names As New List(Of String)
            Dim lengths As New List(Of Integer)
            Dim pos As Integer = 32
            Do While bytes(pos) <> &HD
                names.Add(encoding.GetString(bytes, pos, 11).Split(ChrW(0))(0))
                lengths.Add(bytes(pos + 16))
                pos += 32
            Loop
            Dim rows As New List(Of Dictionary(Of String, Object))
            For r As Integer = 0 To recordCount - 1
                Dim start As Integer = headerLength + r * recordLength
                Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                row("*") = bytes(start) = AscW("*"c)
                Dim offset As Integer = start + 1
                For f As Integer = 0 To names.Count - 1
                    row(names(f)) = encoding.GetString(bytes, offset, lengths(f))
                    offset += lengths(f)
                Next
                rows.Add(row)
            Next
            Return rows
        End Function
    End Class

    Public Class Recordset
        Private ReadOnly rows As List(Of Dictionary(Of String, Object))
        Private index As Integer

        Friend Sub New(ByVal rows As List(Of Dictionary(Of String, Object)))
            Me.rows = rows
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return index >= rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                Return New Field With {.Value = rows(index)(name)}
            End Get
        End Property

        Public Sub MoveNext()
            index += 1
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

End Namespace
