Imports CRHstSal80
Imports VBLibrary

' Job 2: the history-data dialog.
Module TestesDialogo
    ''' <summary>
    ''' Dialogo builds an initialized component with Componente() and sets the three inputs the
    ''' dialog reads: the mode, whether Dispensa may be used, and the limit date that an entered
    ''' date may not precede.
    ''' </summary>
    Private Function Dialogo(ByVal pModo As Integer, ByVal pPodeDispensar As Boolean, ByVal pDataLimite As Object) As CRHistoricoSalarial
        ' INSERT IGNORE lets every test call this without failing on rows an earlier test already
        ' added. The expected list shows these reasons ordered by code and shown as
        ' "code-description".
        Sql("INSERT IGNORE INTO HSTSALAR VALUES (12, 'Promoção'), (3, 'Enquadramento')")
        Dim vHist As CRHistoricoSalarial = Componente()
        vHist.CR_iModoDoHistorico = pModo
        vHist.CR_iPodeDispensar = pPodeDispensar
        vHist.CR_iDataLimite = pDataLimite
        Return vHist
    End Function

    ''' <summary>
    ''' The queued step runs only once CR_PedeDadosHistorico shows fDadosHistorico. It must
    ''' therefore be queued before that call, which does not return until the dialog closes. The
    ''' step reads the initial state and then answers the dialog.
    ''' </summary>
    Public Sub PedeDadosContinua()
        Dim vHist As CRHistoricoSalarial = Dialogo(0, False, "01/01/2000")
        Dim vTitulo As String = "", vItens As String = "", vData As String = "", vDispensa As Boolean = True
        Quando("fDadosHistorico", Sub(f)
                                      vTitulo = f.Text
                                      Dim vMotivo As VB6ComboBox = Controle(Of VB6ComboBox)(f, "cbMotivo")
                                      ' The current ListIndex is appended after the items, and "0"
                                      ' is expected, so the placeholder starts selected.
                                      vItens = String.Join("|", vMotivo.Items.Cast(Of String)()) & "|" & vMotivo.ListIndex
                                      vData = Controle(Of VB6MaskEdBox)(f, "txDataAlt").FormattedText
                                      vDispensa = Controle(Of Button)(f, "cmdDispensa").Enabled
                                      ' Index 2 is "12-Promoção" in the list order checked below,
                                      ' so CR_aCodMotivo should become "12".
                                      vMotivo.SelectedIndex = 2
                                      ' The mask takes digits only. "15032026" is formatted as
                                      ' "15/03/2026", which is the value expected in
                                      ' CR_aDataAlteracao.
                                      Controle(Of VB6MaskEdBox)(f, "txDataAlt").Text = "15032026"
                                      Clica(f, "cmdContinua")
                                  End Sub)
        Confere(0, vHist.CR_PedeDadosHistorico(), "retorno")
        Confere("Histórico Salarial", vTitulo, "título")
        Confere("<Selecione um Motivo para Histórico>|3-Enquadramento|12-Promoção|0", vItens, "motivos")
        ' The digits in the format string stay literal, so the expected start date is the first
        ' day of the current month. For example, a run on 17/03/2026 expects "01/03/2026".
        Confere(Format(Today, "01/MM/yyyy"), vData, "data inicial")
        ' Dispensa is disabled because pPodeDispensar is False.
        Confere(False, vDispensa, "Dispensa")
        Confere("12", vHist.CR_aCodMotivo, "CR_aCodMotivo")
        Confere("15/03/2026", vHist.CR_aDataAlteracao, "CR_aDataAlteracao")
    End Sub

    ''' <summary>
    ''' Queue order drives the steps. The first Continua has no reason selected. Each later step
    ''' first clicks OK on the message, then retries with reason index 1 and the next date. "1203"
    ''' is incomplete, "31022026" is not a real date, and "09032026" is one day before the limit.
    ''' "10032026" is accepted, so four messages are expected.
    ''' </summary>
    Public Sub ContinuaCriticaMotivoEData()
        Dim vHist As CRHistoricoSalarial = Dialogo(0, False, "10/03/2026")
        Quando("fDadosHistorico", Sub(f) Clica(f, "cmdContinua"))
        For Each vDigitada As String In {"1203", "31022026", "09032026", "10032026"}
            ' A local declared inside the loop gives each queued lambda its own date.
            Dim vData As String = vDigitada
            Quando("msg", AddressOf OK)
            Quando("fDadosHistorico", Sub(f)
                                          ' Index 1 is "3-Enquadramento", hence the expected "3".
                                          Controle(Of VB6ComboBox)(f, "cbMotivo").SelectedIndex = 1
                                          Controle(Of VB6MaskEdBox)(f, "txDataAlt").Text = vData
                                          Clica(f, "cmdContinua")
                                      End Sub)
        Next
        Confere(0, vHist.CR_PedeDadosHistorico(), "retorno")
        Confere("Selecione um motivo.|Data inválida.|Data inválida.|A data não pode ser anterior à data limite.", String.Join("|", Mensagens), "mensagens 184, 22, 22 e 474")
        Confere("3", vHist.CR_aCodMotivo, "CR_aCodMotivo")
        Confere("10/03/2026", vHist.CR_aDataAlteracao, "CR_aDataAlteracao no dia limite")
    End Sub

    Public Sub CancelaEFechaAbremDialogoNovo()
        ' Preset values let the test check that Cancela and closing the window leave the caller's
        ' fields untouched.
        Dim vHist As CRHistoricoSalarial = Dialogo(0, False, Nothing)
        vHist.CR_aCodMotivo = "99"
        vHist.CR_aDataAlteracao = "05/05/2025"
        Dim vNovo As String = "", vPrimeiro As Form = Nothing
        Quando("fDadosHistorico", Sub(f)
                                      ' The first form is kept so the reopened dialog can be shown
                                      ' to be a new instance with 3 items, the placeholder
                                      ' selected and the first-of-month date, not the cancelled
                                      ' edits.
                                      vPrimeiro = f
                                      Controle(Of VB6ComboBox)(f, "cbMotivo").SelectedIndex = 1
                                      Controle(Of VB6MaskEdBox)(f, "txDataAlt").Text = "15032026"
                                      Clica(f, "cmdCancela")
                                  End Sub)
        Confere(1, vHist.CR_PedeDadosHistorico(), "retorno de Cancela")
        Quando("fDadosHistorico", Sub(f)
                                      vNovo = (f Is vPrimeiro) & " " & Controle(Of VB6ComboBox)(f, "cbMotivo").ListCount & " " & Controle(Of VB6ComboBox)(f, "cbMotivo").ListIndex & " " & Controle(Of VB6MaskEdBox)(f, "txDataAlt").FormattedText
                                      f.Close()
                                  End Sub)
        ' Closing the window returns the same 1 as Cancela.
        Confere(1, vHist.CR_PedeDadosHistorico(), "retorno ao fechar a janela")
        Confere("False 3 0 " & Format(Today, "01/MM/yyyy"), vNovo, "segundo diálogo")
        Confere("99", vHist.CR_aCodMotivo, "CR_aCodMotivo")
        Confere("05/05/2025", vHist.CR_aDataAlteracao, "CR_aDataAlteracao")
    End Sub

    Public Sub DispensaComDataDoChamador()
        ' In mode 1 with Dispensa allowed, the date field is disabled and shows the caller's
        ' CR_aDataAlteracao instead of the first of the month. Dispensa returns 2.
        Dim vHist As CRHistoricoSalarial = Dialogo(1, True, Nothing)
        vHist.CR_aDataAlteracao = "20/05/2026"
        Dim vData As String = ""
        Quando("fDadosHistorico", Sub(f)
                                      vData = Controle(Of VB6MaskEdBox)(f, "txDataAlt").Enabled & " " & Controle(Of VB6MaskEdBox)(f, "txDataAlt").FormattedText
                                      Clica(f, "cmdDispensa")
                                  End Sub)
        Confere(2, vHist.CR_PedeDadosHistorico(), "retorno")
        ' Cancela is called before the last check, so a failed check cannot leave the skipped
        ' dialog open.
        Cancela(vHist)
        Confere("False 20/05/2026", vData, "data desabilitada")
    End Sub
End Module
