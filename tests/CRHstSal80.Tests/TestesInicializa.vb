Imports CRHstSal80

' Job 1: CR_Inicializa, and the check that every other job makes before it.
Module TestesInicializa
    ''' <summary>
    ''' Without CR_Inicializa, both jobs show the not-initialized message. CR_Exclui reports it
    ''' through CR_oRetorno = 2, and CR_AtualizaCargoSalario returns False. One OK step is queued
    ''' per expected box.
    ''' </summary>
    Public Sub JobsAntesDeInicializar()
        Dim vHist As New CRHistoricoSalarial
        Quando("msg", AddressOf OK)
        vHist.CR_Exclui(crEnumHSSelectSet.cr0CargoSalario)
        Confere(2, vHist.CR_oRetorno, "CR_oRetorno")
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaCargoSalario(), "CR_AtualizaCargoSalario")
        Confere("O componente não foi inicializado.|O componente não foi inicializado.", String.Join("|", Mensagens), "mensagens 1005")
    End Sub

    ''' <summary>
    ''' The class is checked before the connection. First there is a connection but no class, then a
    ''' class but a cleared connection, and each gives its own message.
    ''' </summary>
    Public Sub InicializaSemClasseOuSemConexao()
        Dim vHist As New CRHistoricoSalarial
        vHist.CR_iBDConexao = gConexao
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_Inicializa(), "sem classe")
        vHist.CR_iBDClasse = 1
        vHist.CR_iBDConexao = Nothing
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_Inicializa(), "sem conexão")
        Confere("A classe do banco de dados não foi informada.|A conexão com o banco de dados não foi informada.", String.Join("|", Mensagens), "mensagens 1020 e 1002")
    End Sub

    ''' <summary>
    ''' After Componente() initializes, a set with no rows returns CR_oRetorno 1 and shows no
    ''' message.
    ''' </summary>
    Public Sub InicializaComConexaoEClasse()
        Dim vHist As CRHistoricoSalarial = Componente()
        vHist.CR_aCodPessoa = 1
        vHist.CR_MontaSet(crEnumHSSelectSet.cr0CargoSalario, crEnumHSModoSet.cr1SetTotalData)
        Confere(1, vHist.CR_oRetorno, "CR_oRetorno sem registros")
        Confere(0, Mensagens.Count, "mensagens")
    End Sub
End Module
