' Stand-in for the Jet OLE DB 4.0 provider, which exists neither in Mono nor off Windows.
' It holds only the members that Form1 calls and reads the .mdb file named by the connection
' string's Data Source through Debian's mdbtools (mdb-ver, mdb-tables, mdb-sql).
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly arquivo As String = String.Empty

        Public Sub New(ByVal connectionString As String)
            For Each parte As String In connectionString.Split(";"c)
                Dim par() As String = parte.Split(New Char() {"="c}, 2)
                If par.Length = 2 AndAlso String.Equals(par(0).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    arquivo = par(1).Trim()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Open here only runs mdb-ver to check that the file can be read and keeps nothing open,
        ''' unlike the real Open, which establishes a connection.
        ''' </summary>
        Public Sub Open()
            Executar("mdb-ver", String.Empty)
        End Sub

        ' Rows hold catalog, schema, table name, then table type (Tables) or column name (Columns),
        ' so each restriction applies to the column at its own position, Nothing meaning any.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            ' Only these name columns are built, with catalog and schema always Nothing, while the
            ' real schema rowsets carry many more columns.
            Dim tabela As New DataTable()
            tabela.Columns.Add("TABLE_CATALOG")
            tabela.Columns.Add("TABLE_SCHEMA")
            tabela.Columns.Add("TABLE_NAME")
            If schema = OleDbSchemaGuid.Tables Then
                tabela.Columns.Add("TABLE_TYPE")
                Dim usuario As List(Of String) = Linhas(Executar("mdb-tables", "-1"))
                For Each nome As String In Linhas(Executar("mdb-tables", "-S -1"))
                    tabela.Rows.Add(Nothing, Nothing, nome, If(usuario.Contains(nome), "TABLE", "SYSTEM TABLE"))
                Next
            ElseIf schema = OleDbSchemaGuid.Columns Then
                tabela.Columns.Add("COLUMN_NAME")
                For Each nome As String In Linhas(Executar("mdb-tables", "-S -1"))
                    If Atende(nome, restrictions, 2) Then
                        For Each linha As String In Linhas(Executar("mdb-sql", "-P -H -F", "describe table [" & nome & "]"))
                            tabela.Rows.Add(Nothing, Nothing, nome, linha.Split(ControlChars.Tab)(0))
                        Next
                    End If
                Next
            End If
            For i As Integer = tabela.Rows.Count - 1 To 0 Step -1
                For c As Integer = 0 To tabela.Columns.Count - 1
                    If Not Atende(tabela.Rows(i)(c).ToString(), restrictions, c) Then
                        tabela.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next
            Return tabela
        End Function

        ''' <summary>
        ''' Close has an empty body in this stub because nothing is ever held open; the real
        ''' OleDbConnection.Close releases an open provider connection.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Private Shared Function Atende(ByVal valor As String, ByVal restrictions As Object(), ByVal posicao As Integer) As Boolean
            If restrictions Is Nothing OrElse posicao >= restrictions.Length OrElse restrictions(posicao) Is Nothing Then
                Return True
            End If
            Return String.Equals(valor, restrictions(posicao).ToString(), StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function Linhas(ByVal texto As String) As List(Of String)
            Dim lista As New List(Of String)
            For Each linha As String In texto.Split(ControlChars.Lf)
                If linha.Trim().Length > 0 Then lista.Add(linha.TrimEnd(ControlChars.Cr))
            Next
            Return lista
        End Function

        ' Runs an mdbtools program on the file and returns what it prints; its error message,
        ' such as "unable to open file", becomes the exception's.
        Private Function Executar(ByVal programa As String, ByVal opcoes As String, Optional ByVal entrada As String = Nothing) As String
            Dim info As New ProcessStartInfo(programa, opcoes & " """ & arquivo & """")
            info.UseShellExecute = False
            info.RedirectStandardInput = True
            info.RedirectStandardOutput = True
            info.RedirectStandardError = True
            info.StandardOutputEncoding = Text.Encoding.UTF8
            Using processo As Process = Process.Start(info)
                processo.StandardInput.Write(entrada)
                processo.StandardInput.Close()
                Dim erro = processo.StandardError.ReadToEndAsync()
                Dim saida As String = processo.StandardOutput.ReadToEnd()
                processo.WaitForExit()
                If processo.ExitCode <> 0 Then
                    Throw New InvalidOperationException(erro.Result.Trim())
                End If
                Return saida
            End Using
        End Function

    End Class

End Namespace
