Imports CRHstSal80
Imports VBLibrary

' Job 2: the history-data dialog.
Module TestesDialogo
    Private Function Dialogo(ByVal pModo As Integer, ByVal pPodeDispensar As Boolean, ByVal pDataLimite As Object) As CRHistoricoSalarial
        Valor("INSERT IGNORE INTO HSTSALAR VALUES (12, 'Promoção'), (3, 'Enquadramento') RETURNING 1 AS v")
        Dim vHist As CRHistoricoSalarial = Componente()
        vHist.CR_iModoDoHistorico = pModo
        vHist.CR_iPodeDispensar = pPodeDispensar
        vHist.CR_iDataLimite = pDataLimite
        Return vHist
    End Function

    Public Sub PedeDadosContinua()
        Dim vHist As CRHistoricoSalarial = Dialogo(0, False, "01/01/2000")
        Dim vTitulo As String = "", vItens As String = "", vData As String = "", vDispensa As Boolean = True
        Quando("fDadosHistorico", Sub(f)
                                      vTitulo = f.Text
                                      Dim vMotivo As VB6ComboBox = Controle(Of VB6ComboBox)(f, "cbMotivo")
                                      vItens = String.Join("|", vMotivo.Items.Cast(Of String)()) & "|" & vMotivo.ListIndex
                                      vData = Controle(Of VB6MaskEdBox)(f, "txDataAlt").FormattedText
                                      vDispensa = Controle(Of Button)(f, "cmdDispensa").Enabled
                                      vMotivo.SelectedIndex = 2
                                      Controle(Of VB6MaskEdBox)(f, "txDataAlt").Text = "15032026"
                                      Clica(f, "cmdContinua")
                                  End Sub)
        Confere(0, vHist.CR_PedeDadosHistorico(), "retorno")
        Confere("Histórico Salarial", vTitulo, "título")
        Confere("<Selecione um Motivo para Histórico>|3-Enquadramento|12-Promoção|0", vItens, "motivos")
        Confere(Format(Today, "01/MM/yyyy"), vData, "data inicial")
        Confere(False, vDispensa, "Dispensa")
        Confere("12", vHist.CR_aCodMotivo, "CR_aCodMotivo")
        Confere("15/03/2026", vHist.CR_aDataAlteracao, "CR_aDataAlteracao")
    End Sub
End Module
