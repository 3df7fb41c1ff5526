' Lets the user pick an Access .mdb file and shows its structure in a tree view: the root node is
' the file path, with one child per table and one grandchild per column. The file dialog handler
' passes the chosen path to popularTreeView, which reads the schema over a Jet OLE DB connection
' and rebuilds the tree. The expand, collapse and node-selection handlers then act on that tree,
' and the exit button asks for confirmation.
Imports System.Data.OleDb

Public Class Form1

    Private Sub btnExibir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExibir.Click
        'verificar se arquivo e valido
        ofd1.InitialDirectory = "c:\dados"
        ofd1.Title = "Escolher Arquivo"
        ofd1.FileName = "Nome Arquivo"
        ofd1.Filter = "Arquivos MsAccess (*.mdb)|*.mdb"
        Dim result As DialogResult = ofd1.ShowDialog()
        ' Cancelling the dialog leaves the current tree and buttons unchanged.
        If result <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        Dim strArquivo As String = ofd1.FileName
        ' In Visual Basic, comparing a string to Nothing with = is also true for an empty string.
        If strArquivo = Nothing Then
            MessageBox.Show("Arquivo Invalido", "Abrir Arquivo", MessageBoxButtons.OK)
        Else
            popularTreeView(strArquivo)
            ' Runs even when loading failed, because popularTreeView catches its own errors and
            ' does not report failure.
            btnRetrair.Enabled = True
            btnExpandir.Enabled = True
        End If
    End Sub

    Private Sub popularTreeView(ByVal arquivo As String)
        ' The chosen path is inserted directly as the Data Source.
        Dim ConnS As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + arquivo + ";User Id=admin;Password=;"
        'variaveis compostas para receber informações
        Dim NoTabela As TreeNode = Nothing
        Dim NoPrincipal As TreeNode = Nothing
        Dim connBanco As OleDbConnection = Nothing
        Dim nomeTabelaAnterior As String = String.Empty
        Dim nomeColuna As String = String.Empty

        Try
            connBanco = New OleDbConnection(ConnS)
            connBanco.Open()
            ' The fourth restriction filters by table type, so only tables of that type are
            ' listed.
            Dim infoTabas As DataTable = connBanco.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, _
                                       New Object() {Nothing, Nothing, Nothing, "Table"})
            'carrega nó raiz(arvore principal)
            tvwDados.Nodes.Clear()
            ' The root text is the full file path; tvwDados_AfterSelect compares against it to
            ' recognise table nodes.
            NoPrincipal = tvwDados.Nodes.Add("Root", arquivo, 0, 0)

            'exibi um label com a quantidade de tabelas encontradas no arquivo data acima
            lblTabelas.Text = infoTabas.Rows.Count & " Tabelas no arquivo"
            For i As Integer = 0 To infoTabas.Rows.Count - 1
                Dim NomeTabela As String = infoTabas.Rows(i)("TABLE_NAME").ToString
                ' A table node is added only when the name differs from the previous row, so
                ' consecutive rows with the same name share one node.
                If nomeTabelaAnterior <> NomeTabela Then
                    NoTabela = NoPrincipal.Nodes.Add("Table", NomeTabela, 1, 1)
                    nomeTabelaAnterior = NomeTabela
                End If

                'popula com informações das colunas e tabela corrente
                Dim infoColunas As DataTable = connBanco.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, _
                                           New Object() {Nothing, Nothing, NomeTabela, Nothing})
                For y As Integer = 0 To infoColunas.Rows.Count - 1
                    nomeColuna = infoColunas.Rows(y)("COLUMN_NAME").ToString()
                    NoTabela.Nodes.Add("Column", nomeColuna, 2, 2)
                Next

                'exibier nó principal
                tvwDados.Nodes(0).EnsureVisible()
            Next

        Catch ex As Exception
            MessageBox.Show("Erro ao realizar a operação com o arquivo : " & ex.Message)
        Finally
            ' The connection variable starts as Nothing, so this check skips cleanup when the
            ' constructor itself failed.
            If connBanco IsNot Nothing Then
                connBanco.Close()
                connBanco.Dispose()
                connBanco = Nothing
            End If
        End Try

    End Sub

    Private Sub btnExpandir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandir.Click
        tvwDados.ExpandAll()
    End Sub

    Private Sub btnRetrair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrair.Click
        tvwDados.CollapseAll()
    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Dim msgSaida As DialogResult = MessageBox.Show("Deseja encerrar a aplicação ?", "Encerrar", MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If msgSaida = Windows.Forms.DialogResult.Yes Then
            Application.Exit()
        End If
    End Sub

    Private Sub tvwDados_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDados.AfterSelect
        'exibir nome tabela e coluna
        Dim StrTab As String
        StrTab = tvwDados.SelectedNode.ToString()
        ' TreeNode.ToString returns "TreeNode: " plus the node text, so removing that prefix
        ' leaves only the text.
        StrTab = StrTab.Replace("TreeNode: ", "")
        If e.Node.Parent IsNot Nothing Then
            If e.Node.Parent.GetType() Is GetType(TreeNode) Then
                ' A table node's parent is the root, whose text is the file path, so it shows
                ' "path.table"; a column node shows only the column name; the root has no parent
                ' and shows nothing.
                If e.Node.Parent.Text = ofd1.FileName Then
                    MessageBox.Show(e.Node.Parent.Text & "." & StrTab)
                Else
                    MessageBox.Show(StrTab)
                End If
            End If
        End If
    End Sub

End Class
