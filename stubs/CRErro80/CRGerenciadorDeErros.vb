' Stand-in for the component CRErro80 (not available here): shows the component's messages in a
' message box and returns the user's answer.
Public Class CRGerenciadorDeErros
    Private Shared ReadOnly mMensagens As New Dictionary(Of Integer, String) From {
        {15, "O registro já existe."},
        {22, "Data inválida."},
        {45, "O registro não foi encontrado."},
        {184, "Selecione um motivo."},
        {474, "A data não pode ser anterior à data limite."},
        {832, "Informação obrigatória não preenchida."},
        {1002, "A conexão com o banco de dados não foi informada."},
        {1005, "O componente não foi inicializado."},
        {1019, "Não foi possível traduzir o comando SQL."},
        {1020, "A classe do banco de dados não foi informada."}}

    ' pTipo is accepted as the callers pass it; the text depends on the code alone.
    Public Function CR_ExibeErros(ByVal pCodigo As Integer, ByVal pComplemento As String, ByVal pBotoes As Integer, ByVal pTitulo As String, ByVal pTipo As Integer) As Integer
        Dim vTexto As String = Nothing
        If Not mMensagens.TryGetValue(pCodigo, vTexto) Then vTexto = "Erro " & pCodigo & "."
        If pComplemento <> "" Then vTexto = vTexto & vbCrLf & pComplemento
        Return MsgBox(vTexto, CType(pBotoes, MsgBoxStyle), pTitulo)
    End Function
End Class
