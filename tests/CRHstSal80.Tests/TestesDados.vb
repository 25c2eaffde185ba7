Imports CRHstSal80
Imports CRHstSal80.crEnumHSSelectSet

' Jobs 3 to 10: the history records and the person's data, in MariaDB. Each test has its own person.
Module TestesDados
    ''' <summary>
    ''' Each test appends its own VALUES tuples to this prefix, with a person code of its own (3001,
    ''' 5001 and so on), so one test's rows never appear in another's lists; the rows are not
    ''' removed afterwards, so the codes must be unused in the database.
    ''' </summary>
    Private Const SALARIAL As String = "INSERT INTO RGL_HISTORICO_SALARIAL (CodPessoa, DataAlteracao, CodMotivo, CodCargo, ValorSalario) VALUES "
    ''' <summary>
    ''' Rows that pass NULL for AtoDesignacao and DataIniFuncConf leave those two columns empty.
    ''' </summary>
    Private Const GRATIFICACAO As String = "INSERT INTO RGL_HISTORICO_GRATIFICACAO (CodPessoa, DataAlteracao, CodMotivo, CodEmpresaGratificacao, CodTabela, CodGratificacao, ValorGratificacao, AtoDesignacao, DataIniFuncConf) VALUES "

    ' What pCampo gives for each record, from the current one to the end of the set.
    Private Function Lista(ByVal pHist As CRHistoricoSalarial, ByVal pQual As crEnumHSSelectSet, ByVal pCampo As Func(Of CRHistoricoSalarial, Object)) As String
        ' Lista reads forward from the current record and consumes the set, so listing the same
        ' set again needs a new CR_MontaSet, as the test below does before each listing.
        Dim vLista As New List(Of String)
        While pHist.CR_oRetorno = 0
            ' CStr uses the current culture, and the test below expects "1500,5" for 1500.5, so
            ' these tests assume a comma-decimal culture; dates such as "01/02/2026" are likewise
            ' day/month.
            vLista.Add(CStr(pCampo(pHist)))
            ' Without this step CR_oRetorno never changes and the loop does not end; an empty set
            ' gives "".
            pHist.CR_LeProximo(pQual)
        End While
        Return String.Join(";", vLista)
    End Function

    Private Function Pessoa(ByVal pCodigo As Integer) As CRHistoricoSalarial
        ' Componente supplies a component that has already been initialized; only the person code
        ' is set here, and every other field keeps its default.
        Pessoa = Componente()
        Pessoa.CR_aCodPessoa = pCodigo
    End Function

    Public Sub MontaSetSalarioNasTresOrdens()
        ' Trace: A is 10 Jan at 1500.5, B is 1 Mar at 1200, C is 1 Feb at 1800. Ordered by date,
        ' newest first, they give B;C;A.
        Sql(SALARIAL & "(3001, '2026-01-10', '12', 'A', 1500.5), (3001, '2026-03-01', '12', 'B', 1200), (3001, '2026-02-01', '3', 'C', 1800)")
        Dim vHist As CRHistoricoSalarial = Pessoa(3001)
        vHist.CR_MontaSet(cr0CargoSalario, crEnumHSModoSet.cr1SetTotalData)
        Confere("B;C;A", Lista(vHist, cr0CargoSalario, Function(h) h.CR_aHSCodCargo), "por data")
        ' Mode 0 is neither value of crEnumHSModoSet, so the set is ordered by salary, highest
        ' first: 1800;1500,5;1200.
        vHist.CR_MontaSet(cr0CargoSalario, 0)
        Confere("1800;1500,5;1200", Lista(vHist, cr0CargoSalario, Function(h) h.CR_aHSValorSalario), "por salário")
        ' The date and motivo together pick out C alone, because "01/02/2026" is day/month and so
        ' matches C's '2026-02-01'.
        vHist.CR_aDataAlteracao = "01/02/2026"
        vHist.CR_aCodMotivo = "3"
        vHist.CR_MontaSet(cr0CargoSalario, crEnumHSModoSet.cr1SetIndividual)
        ' After the individual set the date reads back as a Date; #2/1/2026# is month/day, so it
        ' is 1 February.
        Confere(#2/1/2026#, vHist.CR_aDataAlteracao, "data lida")
        ' The row inserted above has no DataVigencia, so the test expects a NULL column to read
        ' back as "" rather than DBNull.
        Confere("", vHist.CR_aHSDataVigencia, "data nula")
        Confere("C", Lista(vHist, cr0CargoSalario, Function(h) h.CR_aHSCodCargo), "individual")
    End Sub

    Public Sub MontaSetGratificacao()
        Sql(GRATIFICACAO & "(4001, '2026-01-10', '12', 'E', 'T', 'G1', 100, 'Ato 1', '2026-01-01'), (4001, '2026-03-01', '12', 'E', 'T', 'G2', 200, NULL, NULL)")
        Dim vHist As CRHistoricoSalarial = Pessoa(4001)
        ' G2 (1 Mar) is listed before G1 (10 Jan): newest first.
        vHist.CR_MontaSet(cr1Gratificacao, crEnumHSModoSet.cr1SetTotalData)
        Confere("G2;G1", Lista(vHist, cr1Gratificacao, Function(h) h.CR_aHGCodGratificacao), "por data")
        vHist.CR_aDataAlteracao = "10/01/2026"
        vHist.CR_aCodMotivo = "12"
        vHist.CR_aCodEmpresaCargo = "E"
        vHist.CR_aHGCodTabela = "T"
        vHist.CR_aHGCodGratificacao = "G1"
        ' The individual gratification set is keyed by date, motivo, company, table and code, and
        ' here picks out G1 only; the expected text shows the value without decimals and the date
        ' as day/month/year.
        vHist.CR_MontaSet(cr1Gratificacao, crEnumHSModoSet.cr1SetIndividual)
        Confere("100 Ato 1 01/01/2026", vHist.CR_aHGValorGratificacao & " " & vHist.CR_aHGAtoDesignacao & " " & vHist.CR_aHGDataIniFuncConf, "individual")
    End Sub

    Public Sub MontaSetAscGratificacao()
        Sql(GRATIFICACAO & "(4101, '2026-03-01', '12', 'E', 'T', 'G2', 200, NULL, NULL), (4101, '2026-01-10', '12', 'E', 'T', 'G1', 100, NULL, NULL)")
        Dim vHist As CRHistoricoSalarial = Pessoa(4101)
        ' The rows are inserted newest first, yet CR_MontaSetAsc is expected to give G1;G2, oldest
        ' first, and the listing reads it as a gratification set.
        vHist.CR_MontaSetAsc()
        Confere("G1;G2", Lista(vHist, cr1Gratificacao, Function(h) h.CR_aHGCodGratificacao), "ascendente")
    End Sub

    Public Sub MontaSetEspAteDataFinal()
        Sql(SALARIAL & "(5001, '2026-03-01', '12', 'B', 1200), (5001, '2026-01-10', '12', 'A', 1000), (5001, '2026-03-02', '12', 'C', 1300)")
        Dim vHist As CRHistoricoSalarial = Pessoa(5001)
        vHist.CR_DataFinal = "01/03/2026"
        ' With an end date of 1 March, B on that day is kept and C on 2 March is left out, so the
        ' end date is inclusive; the order is ascending.
        vHist.CR_MontaSetEsp()
        Confere("A;B", Lista(vHist, cr0CargoSalario, Function(h) h.CR_aHSCodCargo), "até a data final")
    End Sub

    Public Sub SalvaSalarioIncluiEAltera()
        Dim vHist As CRHistoricoSalarial = Pessoa(6001)
        vHist.CR_aDataAlteracao = "15/03/2026"
        vHist.CR_aCodMotivo = "12"
        ' The apostrophe checks that a quote survives into the generated SQL and back.
        vHist.CR_aHSDenominacao = "D'Ávila"
        vHist.CR_aHSValorSalario = 1234.56
        vHist.CR_aHSDataVigencia = "01/04/2026"
        vHist.CR_Salva(cr0CargoSalario, crEnumHSModoSalva.cr1SalvaInclusao)
        Confere(0, vHist.CR_oRetorno, "inclusão")
        ' CONCAT writes numbers with a point whatever the culture; "01/04/2026" is stored as
        ' 2026-04-01.
        Confere("D'Ávila 1234.56 2026-04-01", Valor("SELECT CONCAT(Denominacao, ' ', ValorSalario, ' ', DataVigencia) AS v FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa = 6001 AND DataAlteracao = '2026-03-15'"), "registro incluído")
        vHist.CR_aHSValorSalario = 2000.1
        vHist.CR_aHSDataVigencia = ""
        ' Any mode other than cr1SalvaInclusao updates the existing record. The empty DataVigencia
        ' is expected to become NULL (shown as '-'), and 2000.1 reads back as 2000.10.
        vHist.CR_Salva(cr0CargoSalario, 0)
        Confere(0, vHist.CR_oRetorno, "alteração")
        Confere("2000.10 -", Valor("SELECT CONCAT(ValorSalario, ' ', IFNULL(DataVigencia, '-')) AS v FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa = 6001"), "registro alterado")
    End Sub

    ' A gratification of the person: its keys and an act.
    Private Function PessoaComGratificacao(ByVal pPessoa As Integer) As CRHistoricoSalarial
        PessoaComGratificacao = Pessoa(pPessoa)
        ' The setup helper fills date, motivo, table, code and act, but not the company or any
        ' value.
        PessoaComGratificacao.CR_aDataAlteracao = "01/03/2026"
        PessoaComGratificacao.CR_aCodMotivo = "12"
        PessoaComGratificacao.CR_aHGCodTabela = "T"
        PessoaComGratificacao.CR_aHGCodGratificacao = "G"
        PessoaComGratificacao.CR_aHGAtoDesignacao = "Portaria 7"
    End Function

    Public Sub SalvaGratificacaoIncluiEAltera()
        Dim vHist As CRHistoricoSalarial = PessoaComGratificacao(6101)
        vHist.CR_aHGValorGratificacao = 300.25
        vHist.CR_aHGDataIncorporacao = "20/03/2026"
        vHist.CR_Salva(cr1Gratificacao, crEnumHSModoSalva.cr1SalvaInclusao)
        Confere(0, vHist.CR_oRetorno, "inclusão")
        vHist.CR_aHGAtoDispensa = "Portaria 9"
        vHist.CR_aHGDataIncorporacao = ""
        ' This alteration adds AtoDispensa and clears DataIncorporacao, while AtoDesignacao and
        ' the value from the inclusion are expected to stay.
        vHist.CR_Salva(cr1Gratificacao, 0)
        Confere(0, vHist.CR_oRetorno, "alteração")
        Confere("300.25 Portaria 7 Portaria 9 -", Valor("SELECT CONCAT(ValorGratificacao, ' ', AtoDesignacao, ' ', AtoDispensa, ' ', IFNULL(DataIncorporacao, '-')) AS v FROM RGL_HISTORICO_GRATIFICACAO WHERE CodPessoa = 6101"), "registro")
    End Sub

    ' Bases without the Ato... columns: the record is saved and read without them.
    Public Sub SalvaGratificacaoSemColunasDeAto()
        ' Dropping the column imitates a database without it. Finally puts it back even when a
        ' check throws, because later tests read AtoDesignacao.
        Sql("ALTER TABLE RGL_HISTORICO_GRATIFICACAO DROP COLUMN AtoDesignacao")
        Try
            Dim vHist As CRHistoricoSalarial = Pessoa(6201)
            vHist.CR_aDataAlteracao = "15/03/2026"
            vHist.CR_aHGAtoDispensa = "Portaria 9"
            vHist.CR_Salva(cr1Gratificacao, crEnumHSModoSalva.cr1SalvaInclusao)
            Confere(0, vHist.CR_oRetorno, "inclusão")
            vHist.CR_MontaSetAsc()
            Confere(0, vHist.CR_oRetorno, "leitura")
            ' AtoDispensa was set, yet it is expected to stay NULL: with AtoDesignacao missing,
            ' neither act column is written.
            Confere(DBNull.Value, Valor("SELECT AtoDispensa AS v FROM RGL_HISTORICO_GRATIFICACAO WHERE CodPessoa = 6201"), "AtoDispensa")
        Finally
            ' The column is recreated as VARCHAR(30) after NroMatricula, so that column must exist
            ' in the table.
            Sql("ALTER TABLE RGL_HISTORICO_GRATIFICACAO ADD COLUMN AtoDesignacao VARCHAR(30) AFTER NroMatricula")
        End Try
    End Sub

    Public Sub SalvaMensagens15E45E1019()
        Sql(SALARIAL & "(6301, '2026-03-15', '12', 'A', 1000)")
        Dim vHist As CRHistoricoSalarial = Pessoa(6301)
        vHist.CR_aDataAlteracao = "15/03/2026"
        vHist.CR_aCodMotivo = "12"
        vHist.CR_aHSCodCargo = "B"
        Quando("msg", AddressOf OK)
        vHist.CR_Salva(cr0CargoSalario, crEnumHSModoSalva.cr1SalvaInclusao)
        ' Same person, date and motivo 12 as the inserted row, so the inclusion is refused with
        ' retorno 2 and message 15.
        Confere(2, vHist.CR_oRetorno, "inclusão de registro existente")
        vHist.CR_aCodMotivo = "3"
        Quando("msg", AddressOf OK)
        vHist.CR_Salva(cr0CargoSalario, 0)
        ' With motivo 3 no record matches, so the update gives message 45: motivo is part of the
        ' key.
        Confere(2, vHist.CR_oRetorno, "alteração de registro inexistente")
        vHist.CR_aDataAlteracao = "31/02/2026"
        Quando("msg", AddressOf OK)
        ' 31/02 is not a date, so the @ marker's Date.TryParse fails in CRSql.CR_Traduz and the
        ' save ends with message 1019.
        vHist.CR_Salva(cr0CargoSalario, crEnumHSModoSalva.cr1SalvaInclusao)
        Confere(2, vHist.CR_oRetorno, "data que não se traduz")
        ' CR_ExibeErros joins the complement after vbCrLf, so splitting at vbCr keeps only the
        ' message text.
        Confere("O registro já existe.|O registro não foi encontrado.|Não foi possível traduzir o comando SQL.", String.Join("|", Mensagens.Select(Function(m) m.Split(vbCr)(0))), "mensagens")
        ' After the three refusals only the original row A remains.
        Confere("1 A", Valor("SELECT CONCAT(COUNT(*), ' ', MIN(CodCargo)) AS v FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa = 6301"), "tabela")
    End Sub

    Public Sub ExcluiSalarioEGratificacao()
        Sql(SALARIAL & "(7001, '2026-03-15', '12', 'A', 1000), (7001, '2026-04-15', '12', 'B', 1100)")
        Sql(GRATIFICACAO & "(7001, '2026-03-15', '12', 'E', 'T', 'G', 100, NULL, NULL)")
        Dim vHist As CRHistoricoSalarial = Pessoa(7001)
        vHist.CR_MontaSet(cr0CargoSalario, crEnumHSModoSet.cr1SetTotalData)
        ' Ordered by date, B (15 Apr) is the current record, so B is deleted and A remains.
        vHist.CR_Exclui(cr0CargoSalario)
        Confere(0, vHist.CR_oRetorno, "exclusão do salário")
        ' The ascending gratification set makes the person's only gratification current before
        ' CR_Exclui removes it.
        vHist.CR_MontaSetAsc()
        vHist.CR_Exclui(cr1Gratificacao)
        Confere(0, vHist.CR_oRetorno, "exclusão da gratificação")
        Confere("A", Valor("SELECT GROUP_CONCAT(CodCargo) AS v FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa = 7001"), "salários restantes")
        Confere(0L, Valor("SELECT COUNT(*) AS v FROM RGL_HISTORICO_GRATIFICACAO WHERE CodPessoa = 7001"), "gratificações restantes")
    End Sub

    Private Function Atualiza(ByVal pPessoa As Integer, ByVal pData As String, ByVal pSalario As Double) As CRHistoricoSalarial
        Atualiza = Pessoa(pPessoa)
        Atualiza.CR_aDataAlteracao = pData
        Atualiza.CR_aCodMotivo = "12"
        ' The cargo code is built with the current culture, so a salary of 1234.56 gives
        ' "C1234,56", the value checked against the person's row below.
        Atualiza.CR_aHSCodCargo = "C" & pSalario
        Atualiza.CR_aHSNroNivel = 2
        Atualiza.CR_aHSCodClasse = "K"
        Atualiza.CR_aHSCodGrupo = "GR"
        Atualiza.CR_aHSValorSalario = pSalario
    End Function

    Private Function Historico(ByVal pPessoa As Integer) As Object
        ' GROUP_CONCAT over no rows gives NULL, which the no-history test expects as DBNull; a
        ' NULL variation shows as '-'.
        Return Valor("SELECT GROUP_CONCAT(DataAlteracao, ' ', ValorSalario, ' ', IFNULL(VariacaoPercentual, '-') ORDER BY DataAlteracao) AS v FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa = " & pPessoa)
    End Function

    Public Sub AtualizaCargoSalarioComVariacao()
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa) VALUES (8001)")
        ' A first salary of 0 is expected to record a variation of 100.00.
        Confere(True, Atualiza(8001, "01/12/2025", 0).CR_AtualizaCargoSalario(), "salário zero")
        ' 1000 after a salary of 0 is also expected to give 100.00, with no division by the zero.
        Confere(True, Atualiza(8001, "01/01/2026", 1000).CR_AtualizaCargoSalario(), "depois do salário zero")
        ' Against the newest earlier record: (1250 − 1000) / 1000 × 100 = 25.00.
        Confere(True, Atualiza(8001, "01/03/2026", 1250).CR_AtualizaCargoSalario(), "segundo salário")
        Confere("2025-12-01 0.00 100.00,2026-01-01 1000.00 100.00,2026-03-01 1250.00 25.00", Historico(8001), "variação contra o mais novo")
        ' The same date and motivo replace the 1 March record; against 1000, (1234.56 − 1000) /
        ' 1000 × 100 = 23.456, which is stored as 23.46.
        Confere(True, Atualiza(8001, "01/03/2026", 1234.56).CR_AtualizaCargoSalario(), "mesma data e motivo")
        Confere("2025-12-01 0.00 100.00,2026-01-01 1000.00 100.00,2026-03-01 1234.56 23.46", Historico(8001), "registro substituído")
        ' Level goes to pffNivelSalarial, class to pffCodClasse and group to pffCodTabSalarial.
        Confere("C1234,56 2 K GR 1234.56", Valor("SELECT CONCAT(pffCodCargo, ' ', pffNivelSalarial, ' ', pffCodClasse, ' ', pffCodTabSalarial, ' ', pffValorSalario) AS v FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 8001"), "pessoa")
    End Sub

    Public Sub AtualizaCargoSalarioDispensadoNaoGravaHistorico()
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa) VALUES (8101)")
        Dim vHist As CRHistoricoSalarial = Atualiza(8101, "01/03/2026", 1500)
        ' INSERT IGNORE adds motivo 12 to HSTSALAR without failing when an earlier test has
        ' already added it.
        Sql("INSERT IGNORE INTO HSTSALAR VALUES (12, 'Promoção')")
        vHist.CR_iPodeDispensar = True
        Quando("fDadosHistorico", Sub(f) Clica(f, "cmdDispensa"))
        ' Answering the dialog with cmdDispensa returns 2 (cr2Dispensa).
        Confere(2, vHist.CR_PedeDadosHistorico(), "diálogo")
        Confere(True, vHist.CR_AtualizaCargoSalario(), "atualização")
        Confere(1500D, Valor("SELECT pffValorSalario AS v FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 8101"), "pessoa")
        ' After a skipped dialog the person's salary is still updated, but no history record is
        ' expected.
        Confere(DBNull.Value, Historico(8101), "histórico")
        Cancela(vHist)
    End Sub

    Public Sub AtualizaCargoSalarioDesfazNoErro()
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffValorSalario) VALUES (8201, 900)")
        Sql(SALARIAL & "(8201, '2026-03-01', '12', 'A', 900)")
        Dim vHist As CRHistoricoSalarial = Atualiza(8201, "01/03/2026", 1000)
        ' A 61-character denomination is meant to make the history write fail.
        vHist.CR_aHSDenominacao = New String("x"c, 61)
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaCargoSalario(), "retorno")
        Confere(900D, Valor("SELECT pffValorSalario AS v FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 8201"), "pessoa")
        ' On the failure the person keeps 900 and the history keeps its single row with NULL
        ' variation, so both writes are undone.
        Confere("2026-03-01 900.00 -", Historico(8201), "histórico")
    End Sub

    Public Sub AtualizaCargoSalarioSemTransacaoNaClasse2()
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffValorSalario) VALUES (8251, 900)")
        Dim vHist As CRHistoricoSalarial = Atualiza(8251, "01/03/2026", 1000)
        vHist.CR_iBDClasse = 2
        ' The component is initialized again after the class changes to 2.
        vHist.CR_Inicializa()
        vHist.CR_aHSDenominacao = New String("x"c, 61)
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaCargoSalario(), "retorno")
        ' Under class 2 the person's salary stays at 1000 after the same failure: the person's row
        ' is written before the history and is not undone.
        Confere(1000D, Valor("SELECT pffValorSalario AS v FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 8251"), "pessoa, sem desfazer")
    End Sub

    Public Sub AtualizaMensagens832()
        ' Person code 0 counts as no person and gives message 832.
        Dim vHist As CRHistoricoSalarial = Atualiza(0, "01/03/2026", 1000)
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaCargoSalario(), "cargo e salário sem pessoa")
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaGratificacao(crEnumHSModoAlteracao.crIncluirGratificacao), "gratificação sem pessoa")
        vHist.CR_aCodPessoa = 8301
        vHist.CR_aDataAlteracao = ""
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaGratificacao(crEnumHSModoAlteracao.crIncluirGratificacao), "gratificação sem data")
        vHist.CR_aDataAlteracao = "01/03/2026"
        vHist.CR_aCodMotivo = ""
        Quando("msg", AddressOf OK)
        Confere(False, vHist.CR_AtualizaGratificacao(crEnumHSModoAlteracao.crIncluirGratificacao), "gratificação sem motivo")
        ' Each message's second line is its complement: "IUP" for the missing person, then the
        ' names of the empty fields.
        Confere("IUP|IUP|Data da Alteração|Código do Motivo", String.Join("|", Mensagens.Select(Function(m) m.Split(vbLf)(1))), "mensagens")
        Confere(0L, Valor("SELECT COUNT(*) AS v FROM GRATIF_PESSOA WHERE gpsCodPessoa = 8301"), "nada gravado")
    End Sub

    Public Sub AtualizaGratificacaoIncluiERemove()
        Dim vHist As CRHistoricoSalarial = PessoaComGratificacao(9001)
        Quando("msg", AddressOf OK)
        ' An inclusion without CR_aHGDataVigencia is refused.
        Confere(False, vHist.CR_AtualizaGratificacao(crEnumHSModoAlteracao.crIncluirGratificacao), "inclusão sem vigência")
        vHist.CR_aHGDataVigencia = "01/02/2026"
        vHist.CR_aHGValorGratificacao = 350.5
        vHist.CR_aHGCodRubrica = 77
        vHist.CR_aHGDataIniFuncConf = "05/02/2026"
        Confere(True, vHist.CR_AtualizaGratificacao(crEnumHSModoAlteracao.crIncluirGratificacao), "inclusão")
        Confere("2026-02-01 77 Portaria 7 2026-02-05", Valor("SELECT CONCAT(gpsDataVigencia, ' ', gpsCodRubrica, ' ', gpsAtoDesignacao, ' ', gpsDataIniFuncConf) AS v FROM GRATIF_PESSOA WHERE gpsCodPessoa = 9001"), "GRATIF_PESSOA")
        Confere("G 350.50 Portaria 7", Valor("SELECT GROUP_CONCAT(CodGratificacao, ' ', ValorGratificacao, ' ', AtoDesignacao) AS v FROM RGL_HISTORICO_GRATIFICACAO WHERE CodPessoa = 9001"), "histórico da inclusão")
        vHist.CR_aHGValorGratificacao = 0
        ' crIncluirGratificacao is 0, so 1 is another mode; with a value of 0 it removes the
        ' GRATIF_PESSOA row but still writes a history record of 0.00.
        Confere(True, vHist.CR_AtualizaGratificacao(1), "remoção")
        Confere(0L, Valor("SELECT COUNT(*) AS v FROM GRATIF_PESSOA WHERE gpsCodPessoa = 9001"), "GRATIF_PESSOA")
        Confere("G 0.00 Portaria 7", Valor("SELECT GROUP_CONCAT(CodGratificacao, ' ', ValorGratificacao, ' ', AtoDesignacao) AS v FROM RGL_HISTORICO_GRATIFICACAO WHERE CodPessoa = 9001"), "histórico da remoção")
    End Sub

    Public Sub AlteraCodRubrica()
        Sql("INSERT INTO GRATIF_PESSOA (gpsCodPessoa, gpsCodTabela, gpsDataVigencia, gpsCodGratificacao, gpsCodRubrica) VALUES (10001, 'T', '2026-02-01', 'G', 5), (10001, 'T', '2026-02-01', 'H', 5)")
        Dim vHist As CRHistoricoSalarial = Pessoa(10001)
        vHist.CR_aHGCodTabela = "T"
        vHist.CR_aHGDataVigencia = "01/02/2026"
        vHist.CR_aHGCodGratificacao = "G"
        vHist.CR_aHGCodRubrica = 88
        ' Of two rows with the same table and date, only G gets 88; H keeps 5, so the
        ' gratification code is part of the key.
        Confere(True, vHist.CR_AlteraCodRubrica(), "retorno")
        Confere("G 88,H 5", Valor("SELECT GROUP_CONCAT(gpsCodGratificacao, ' ', gpsCodRubrica ORDER BY gpsCodGratificacao) AS v FROM GRATIF_PESSOA WHERE gpsCodPessoa = 10001"), "rubricas")
    End Sub
End Module
