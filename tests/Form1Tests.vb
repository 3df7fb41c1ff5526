Imports System.IO

''' <summary>
''' Drives Tvw_MsAccess.Form1 through its buttons and tree with xUnit facts, checking its title,
''' which buttons are enabled, the tree's contents and the text of the message boxes it raises. The
''' form's prompts are modal and block the click that opens them, so Responder must be called before
''' that action; its timer then ticks inside the dialog's own message loop and answers it. Carregar
''' keeps the same order to open the sample fruit.mdb and fill the tree, and the expand, collapse
''' and selection facts start from that state. The returned message list is read only after the
''' blocking call has come back.
''' </summary>
Public Class Form1Tests

    ' Fetched by the README's setup with npm pack, never committed.
    Private ReadOnly fruta As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../samples/package/test/fruit.mdb"))

    ' Answers the next modal dialogs from a timer while each is up: clicks the button that bears
    ' the answer, or else types it into the focused field and accepts. Collects what a message box said.
    Private Shared Function Responder(ByVal ParamArray respostas() As String) As List(Of String)
        Dim mensagens As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it still fires while a modal dialog
        ' runs its nested loop, and each tick answers at most one dialog.
        Dim relogio As New Timer() With {.Interval = 100}
        AddHandler relogio.Tick,
            Sub()
                ' Taking the last modal, visible form picks the most recently opened dialog.
                Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialogo Is Nothing Then Return
                ' The count of dialogs already answered indexes the next answer, so the first
                ' dialog takes respostas(0), the second takes respostas(1), and so on.
                Dim resposta As String = respostas(mensagens.Count)
                ' Mono's message box keeps its text in a private field.
                Dim campo = dialogo.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                ' Dialogs without that field record Nothing, which keeps the list's indexes
                ' aligned with the answers.
                mensagens.Add(If(campo Is Nothing, Nothing, CStr(campo.GetValue(dialogo))))
                ' The timer stops once the last answer has been used, so a later dialog stays
                ' unanswered.
                If mensagens.Count = respostas.Length Then relogio.Stop()
                Dim botao As Button = dialogo.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = resposta)
                If botao Is Nothing Then
                    ' When no button bears the answer, as with the prompt for the file name, the
                    ' text goes into the focused field and the dialog's accept button is clicked.
                    dialogo.ActiveControl.Text = resposta
                    botao = CType(dialogo.AcceptButton, Button)
                End If
                botao.PerformClick()
            End Sub
        relogio.Start()
        Return mensagens
    End Function

    Private Shared Sub Clicar(ByVal form As Form, ByVal botao As String)
        CType(form.Controls(botao), Button).PerformClick()
    End Sub

    Private Shared Function Arvore(ByVal form As Form) As TreeView
        Return CType(form.Controls("tvwDados"), TreeView)
    End Function

    Private Function Carregar() As Form
        Dim form As New Tvw_MsAccess.Form1()
        form.Show()
        ' The answer is queued before the click because the click does not return until the prompt
        ' closes.
        Responder(fruta)
        Clicar(form, "btnExibir")
        Return form
    End Function

    <Fact>
    Public Sub JanelaAbre()
        Using form As New Tvw_MsAccess.Form1()
            form.Show()
            Assert.Equal("Tabelas e Colunas - MSAccess", form.Text)
            Assert.Equal(3, Arvore(form).ImageList.Images.Count)
            Assert.Equal("lblTabelas", form.Controls("lblTabelas").Text)
            Assert.True(form.Controls("btnExibir").Enabled)
            Assert.True(form.Controls("btnSair").Enabled)
            Assert.False(form.Controls("btnExpandir").Enabled)
            Assert.False(form.Controls("btnRetrair").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExibirMostraTabelasEColunas()
        Using form As New Tvw_MsAccess.Form1()
            form.Show()
            ' Cancelling the prompt leaves the tree empty and the expand button disabled.
            Responder("Cancel")
            Clicar(form, "btnExibir")
            Assert.Equal(0, Arvore(form).Nodes.Count)
            Assert.False(form.Controls("btnExpandir").Enabled)

            Responder(fruta)
            Clicar(form, "btnExibir")
            Dim raiz As TreeNode = Arvore(form).Nodes(0)
            Assert.Equal(fruta, raiz.Text)
            Assert.Equal({"Fruit", "Fruit Salad", "Veggie Salad", "Muffin/Bread", "Dried"}, raiz.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            Assert.Equal({"Fruit", "Fiber", "Fat", "Protien", "Sugar", "Vit A", "Vit C", "Vit B1", "Vit B2", "Vit B6", "Vit E"}, raiz.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            ' Index 3 is "Muffin/Bread", whose first column is "fruit".
            Assert.Equal("fruit", raiz.Nodes(3).Nodes(0).Text)
            Assert.Equal("5 Tabelas no arquivo", form.Controls("lblTabelas").Text)
            Assert.True(form.Controls("btnExpandir").Enabled)
            Assert.True(form.Controls("btnRetrair").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ArquivoQueNaoEAccessMostraOErro()
        Dim falso As String = Path.Combine(Path.GetTempPath(), "nao-e-access.mdb")
        ' A plain text file with an .mdb extension makes the read fail, so an error box follows
        ' the file prompt and is answered with "OK".
        File.WriteAllText(falso, "texto")
        Using form As New Tvw_MsAccess.Form1()
            form.Show()
            Dim mensagens = Responder(falso, "OK")
            Clicar(form, "btnExibir")
            ' Index 1 is the error box; index 0 is the file prompt, which has no message text and
            ' so recorded Nothing.
            Assert.StartsWith("Erro ao realizar a operação com o arquivo : ", mensagens(1))
            Assert.Contains(falso, mensagens(1))
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExpandirAbreTodaAArvore()
        Using form As Form = Carregar()
            Clicar(form, "btnExpandir")
            Assert.True(Arvore(form).Nodes(0).IsExpanded)
            Assert.All(Arvore(form).Nodes(0).Nodes.Cast(Of TreeNode)(), Sub(n) Assert.True(n.IsExpanded))
        End Using
    End Sub

    <Fact>
    Public Sub RetrairFechaTodaAArvore()
        Using form As Form = Carregar()
            ' The tree is expanded first so that the collapse has something to undo.
            Arvore(form).ExpandAll()
            Clicar(form, "btnRetrair")
            Assert.False(Arvore(form).Nodes(0).IsExpanded)
            Assert.All(Arvore(form).Nodes(0).Nodes.Cast(Of TreeNode)(), Sub(n) Assert.False(n.IsExpanded))
        End Using
    End Sub

    <Fact>
    Public Sub SelecionarNoMostraTabelaOuColuna()
        Using form As Form = Carregar()
            Dim mensagens = Responder("OK", "OK")
            ' Each assignment changes the selection, and the form shows a message box that is
            ' answered with "OK": the table node gives the file path joined to the table name.
            Arvore(form).SelectedNode = Arvore(form).Nodes(0).Nodes(1)
            ' Column index 5 of the "Fruit" table is "Vit A".
            Arvore(form).SelectedNode = Arvore(form).Nodes(0).Nodes(0).Nodes(5)
            Assert.Equal({fruta & ".Fruit Salad", "Vit A"}, mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub SairPerguntaEEncerraSoComSim()
        ' Application.Exit ends the message loops of the thread that calls it, so this runs on its own.
        Dim mensagens As List(Of String) = Nothing
        Dim visivelAposNao, fechadaAposSim As Boolean
        Dim linha As New Threading.Thread(
            Sub()
                Dim form As New Tvw_MsAccess.Form1()
                form.Show()
                mensagens = Responder("No", "Yes")
                Clicar(form, "btnSair")
                ' After "No" the form must still be shown.
                visivelAposNao = form.Visible
                Clicar(form, "btnSair")
                ' After "Yes" the form must have been disposed.
                fechadaAposSim = form.IsDisposed
            End Sub)
        linha.Start()
        ' Join waits for the thread to finish, so the captured values are final when the asserts
        ' read them.
        linha.Join()
        Assert.Equal({"Deseja encerrar a aplicação ?", "Deseja encerrar a aplicação ?"}, mensagens)
        Assert.True(visivelAposNao)
        Assert.True(fechadaAposSim)
    End Sub

End Class
