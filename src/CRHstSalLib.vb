' Supplies the shared state for the salary-history dialog and fills its motive combo. H_DADOS
' carries data between the caller and the form. oSql, oErro and gCnx are used by sCarregaMotivos,
' so gCnx must be open before the combo is loaded. The SQL is passed through oSql.CR_Traduz and
' the translated text is run on gCnx.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports VB6 = VBLibrary
Imports VBLibrary.VB6Methods

Module CRHstSalLib
    '*************** Declaração de Variáveis Globais ****************
    Public H_DADOS As TD_DadosHistorico
    Public oDll As CRLib80.CRBiblioteca
    Public oSql As CRSql80.CRSql
    Public oErro As New CRErro80.CRGerenciadorDeErros

    Public gCnx As ADODB.Connection
    ' *************** Fim de Declaração de Variáveis Globais **********************

    Public Sub sCarregaMotivos(ByRef pCombo As VB6.VB6ComboBox)
        ' ******************************************************************************
        ' Descricao     : Responsavel em carregar o combo de Motivos
        ' *******************************************************************************
        On Error GoTo Trata_Erros
        Dim L_SQL As String
        Dim R_RecSet As ADODB.Recordset

        L_SQL = "SELECT * FROM HSTSALAR ORDER BY cadCodDetAssunto ASC"

        pCombo.Clear()
        ' The placeholder always takes index 0, so the form treats index 0 as no motive selected.
        Call pCombo.AddItem("<Selecione um Motivo para Histórico>", -1)

        With oSql
            ' When translation fails, the sub exits before any recordset is opened.
            If Not .CR_Traduz((L_SQL), False) Then
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro, vbCritical + vbOKOnly, "Carga dos Motivos", 0)
                Exit Sub
            End If
            R_RecSet = gCnx.Execute(.CR_SQLGerado, , 0)
        End With

        While Not R_RecSet.EOF
            ' Each item reads "code-denomination", and the form later takes the text before the
            ' first hyphen as the code.
            Call pCombo.AddItem(R_RecSet("cadCodDetAssunto").Value & "-" & R_RecSet("cadDenominacao").Value, -1)
            R_RecSet.MoveNext()
            DoEvents6()
        End While

        If pCombo.ListCount > 0 Then
            pCombo.ListIndex = 0
        End If
Sair:
        ' Trata_Erros resumes at this label, so the recordset is closed on both the normal path
        ' and the error path.
        If Not R_RecSet Is Nothing Then R_RecSet.Close()
        R_RecSet = Nothing
        Exit Sub
Trata_Erros:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Carga dos Motivos", 0)
        Resume Sair

    End Sub
End Module
