Option Explicit On

Imports ADODB
Imports VBLibrary

''' <summary>
''' Holds one salary or gratification history record in private fields and moves it between those
''' fields and the database through the shared connection gCnx. A caller assigns CR_iBDConexao and
''' CR_iBDClasse, calls CR_Inicializa, then sets the key properties. To read, it calls a MontaSet
''' method followed by CR_LeProximo. To write, it calls CR_Salva, CR_Exclui or the Atualiza
''' functions. The Sub methods report through CR_oRetorno: 0 after a loaded row or a successful
''' write, 1 when no row is positioned, and 2 after an error.
''' </summary>
<VB6Object("CRHstSal77.CRHistoricoSalarial"), _
System.Runtime.InteropServices.ProgId("CRHstSal77.CRHistoricoSalarial"), _
VB6Annotation(GlobalClass:=True)> Public Class CRHistoricoSalarial
    Implements IDisposable

    'VARIAVEIS E RECORDSETS
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status exposed by CR_oRetorno. The Sub methods set it to 0, 1 or 2. CR_AtualizaCargoSalario,
    ''' CR_AtualizaGratificacao, CR_AlteraCodRubrica and CR_PedeDadosHistorico report through their
    ''' own return values instead and leave this field as it was.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Database class handed to oSql.CR_DBClasse in CR_Inicializa. Class_Initialize_VB6 sets it to
    ''' -1, which CR_Inicializa rejects, so CR_iBDClasse must be assigned first. When it equals 2,
    ''' the Atualiza functions neither begin, commit nor roll back a transaction.
    ''' </summary>
    Private mClasseBD As Short
    ''' <summary>
    ''' Set to True only by a successful CR_Inicializa. The MontaSet methods, CR_Salva, CR_Exclui,
    ''' CR_PedeDadosHistorico and both Atualiza functions test it first. When it is False they
    ''' display an error and stop before touching the database.
    ''' </summary>
    Private mInicializado As Boolean
    ''' <summary>
    ''' Kept in step with H_DADOS.ModoHistorico by CR_iModoDoHistorico. Class_Initialize_VB6 starts
    ''' it at cr0AlteracaoIndividual.
    ''' </summary>
    Private mModoHistorico As crEnumHSModoHistorico
    'PROPRIEDADES DO MODULO
    '*****************************************************************
    Private mDataFinal As Object
    ''' <summary>
    ''' The value stored here is used as the inclusive upper bound on DataAlteracao by
    ''' CR_MontaSetEsp. It is concatenated after the @ marker as it stands, so it must be a date the
    ''' SQL translator accepts.
    ''' </summary>
    Public WriteOnly Property CR_DataFinal() As Object
        Set(ByVal Value As Object)

            mDataFinal = Value

        End Set
    End Property

    Private mDataInicial As Object
    Public WriteOnly Property CR_DataInicial() As Object
        Set(ByVal Value As Object)

            mDataInicial = Value

        End Set
    End Property

    ''' <summary>
    ''' Stores nothing in this class. The value goes straight into the shared H_DADOS structure,
    ''' which the history form opened by CR_PedeDadosHistorico works with.
    ''' </summary>
    Public WriteOnly Property CR_iDataLimite() As Object
        Set(ByVal Value As Object)

            H_DADOS.DataLimite = Value

        End Set
    End Property

    ''' <summary>
    ''' Like CR_iDataLimite, this writes directly into H_DADOS for the history form. No field of
    ''' this class keeps the value.
    ''' </summary>
    Public WriteOnly Property CR_iPodeDispensar() As Boolean
        Set(ByVal Value As Boolean)

            H_DADOS.Dispensavel = Value

        End Set
    End Property
    ''' <summary>
    ''' Updates the private field and H_DADOS.ModoHistorico together, so the form sees the same mode
    ''' this instance holds.
    ''' </summary>
    Public WriteOnly Property CR_iModoDoHistorico() As crEnumHSModoHistorico
        Set(ByVal Value As crEnumHSModoHistorico)

            mModoHistorico = Value
            H_DADOS.ModoHistorico = mModoHistorico

        End Set
    End Property

    Private mCodPessoa As Integer
    ''' <summary>
    ''' Person key used in the WHERE clause of every query and statement built here. Both Atualiza
    ''' functions refuse values below 1. sMoveDados overwrites it with the loaded row's CodPessoa,
    ''' or 0 when that column is null.
    ''' </summary>
    Public Property CR_aCodPessoa() As Integer
        Get

            CR_aCodPessoa = mCodPessoa

        End Get
        Set(ByVal Value As Integer)

            mCodPessoa = Value

        End Set
    End Property

    Private mDataAlteracao As Object
    ''' <summary>
    ''' Held as Object because it can hold a date read from the database, a value set by the caller,
    ''' or "" after sMoveDados meets a null. INSERT statements write NULL when it trims to empty.
    ''' Key lookups concatenate it as it stands after the @ marker.
    ''' </summary>
    Public Property CR_aDataAlteracao() As Object
        Get

            CR_aDataAlteracao = mDataAlteracao

        End Get
        Set(ByVal Value As Object)

            mDataAlteracao = Value

        End Set
    End Property

    ''' <summary>
    ''' Second part of the history key, after CodPessoa and DataAlteracao. CR_AtualizaCargoSalario
    ''' skips its delete and history insert when this is empty. CR_AtualizaGratificacao refuses to
    ''' run when it is empty.
    ''' </summary>
    Private mCodMotivo As String = ""
    Public Property CR_aCodMotivo() As String
        Get

            CR_aCodMotivo = mCodMotivo

        End Get
        Set(ByVal Value As String)

            mCodMotivo = Value

        End Set
    End Property
    ''' <summary>
    ''' Gratification table code, kept apart from mCodTabela. sMoveDados fills this field from
    ''' CodTabela only on gratification rows, and fills mCodTabela only on salary rows, so loading
    ''' one kind leaves the other's value untouched.
    ''' </summary>
    Private mCodTabelaGrat As String = ""
    Public Property CR_aHGCodTabela() As String
        Get

            CR_aHGCodTabela = mCodTabelaGrat

        End Get
        Set(ByVal Value As String)

            mCodTabelaGrat = Value

        End Set
    End Property

    ''' <summary>
    ''' Gratification vigencia date, kept apart from mDataVigencia. It is also part of the key used
    ''' by CR_AlteraCodRubrica and by the delete branch of CR_AtualizaGratificacao in GRATIF_PESSOA.
    ''' </summary>
    Private mDataVigenciaGrat As Object
    Public Property CR_aHGDataVigencia() As Object
        Get

            CR_aHGDataVigencia = mDataVigenciaGrat

        End Get
        Set(ByVal Value As Object)

            mDataVigenciaGrat = Value

        End Set
    End Property

    Private mCodGratificacao As String = ""
    Public Property CR_aHGCodGratificacao() As String
        Get

            CR_aHGCodGratificacao = mCodGratificacao

        End Get
        Set(ByVal Value As String)

            mCodGratificacao = Value

        End Set
    End Property

    ''' <summary>
    ''' Shared with CR_aHSDenominacao, so setting either property changes both. Loading a row of
    ''' either kind overwrites it with that row's Denominacao.
    ''' </summary>
    Private mDenominacao As String = ""
    Public Property CR_aHGDenominacao() As String
        Get

            CR_aHGDenominacao = mDenominacao

        End Get
        Set(ByVal Value As String)

            mDenominacao = Value

        End Set
    End Property

    Private mValorGratificacao As Double
    Public Property CR_aHGValorGratificacao() As Double
        Get

            CR_aHGValorGratificacao = mValorGratificacao

        End Get
        Set(ByVal Value As Double)

            mValorGratificacao = Value

        End Set
    End Property

    ''' <summary>
    ''' Shared with CR_aVariacaoPercentual and filled from VariacaoPercentual on both kinds of row.
    ''' CR_Salva and CR_AtualizaGratificacao write this field. CR_AtualizaCargoSalario ignores it
    ''' and writes the rate it computes itself.
    ''' </summary>
    Private mVariacaoPercentual As Double
    Public Property CR_aHGVariacaoPercentual() As Double
        Get

            CR_aHGVariacaoPercentual = mVariacaoPercentual

        End Get
        Set(ByVal Value As Double)

            mVariacaoPercentual = Value

        End Set
    End Property

    ''' <summary>
    ''' Write-only and never filled by sMoveDados. It is read by the GRATIF_PESSOA insert in
    ''' CR_AtualizaGratificacao and by CR_AlteraCodRubrica.
    ''' </summary>
    Private mCodRubrica As Short
    Public WriteOnly Property CR_aHGCodRubrica() As Short
        Set(ByVal Value As Short)

            mCodRubrica = Value

        End Set
    End Property

    ''' <summary>
    ''' This and the Ato and Data fields that follow are loaded, inserted and updated only when
    ''' CR_f77ExisteColunaTabela finds the AtoDesignacao column. On tables without that column they
    ''' keep whatever the caller last set.
    ''' </summary>
    Private mValorIncorporacao As Double
    Public Property CR_aHGValorIncorporacao() As Double
        Get

            CR_aHGValorIncorporacao = mValorIncorporacao

        End Get
        Set(ByVal Value As Double)

            mValorIncorporacao = Value

        End Set
    End Property

    Private mAtoDesignacao As String = ""
    Public Property CR_aHGAtoDesignacao() As String
        Get

            CR_aHGAtoDesignacao = mAtoDesignacao

        End Get
        Set(ByVal Value As String)

            mAtoDesignacao = Value

        End Set
    End Property

    Private mAtoDispensa As String = ""
    Public Property CR_aHGAtoDispensa() As String
        Get

            CR_aHGAtoDispensa = mAtoDispensa

        End Get
        Set(ByVal Value As String)

            mAtoDispensa = Value

        End Set
    End Property

    Private mAtoIncorporacao As String = ""
    Public Property CR_aHGAtoIncorporacao() As String
        Get

            CR_aHGAtoIncorporacao = mAtoIncorporacao

        End Get
        Set(ByVal Value As String)

            mAtoIncorporacao = Value

        End Set
    End Property

    Private mIncorporaFuncao As Short
    Public Property CR_aHGIncorporaFuncao() As Short
        Get

            CR_aHGIncorporaFuncao = mIncorporaFuncao

        End Get
        Set(ByVal Value As Short)

            mIncorporaFuncao = Value

        End Set
    End Property

    Private mDataIniFuncConf As Object
    Public Property CR_aHGDataIniFuncConf() As Object
        Get

            CR_aHGDataIniFuncConf = mDataIniFuncConf

        End Get
        Set(ByVal Value As Object)

            mDataIniFuncConf = Value

        End Set
    End Property

    Private mDataFimFuncConf As Object
    Public Property CR_aHGDataFimFuncConf() As Object
        Get

            CR_aHGDataFimFuncConf = mDataFimFuncConf

        End Get
        Set(ByVal Value As Object)

            mDataFimFuncConf = Value

        End Set
    End Property

    Private mDataIncorporacao As Object
    Public Property CR_aHGDataIncorporacao() As Object
        Get

            CR_aHGDataIncorporacao = mDataIncorporacao

        End Get
        Set(ByVal Value As Object)

            mDataIncorporacao = Value

        End Set
    End Property

    ''' <summary>
    ''' Written to CodEmpresaCargo on salary rows and to CodEmpresaGratificacao on gratification
    ''' rows. In the gratification history it is also one of the six key columns used by
    ''' CR_MontaSet, CR_Salva and CR_Exclui.
    ''' </summary>
    Private mCodEmpresaCargo As String = ""
    Public Property CR_aCodEmpresaCargo() As String
        Get

            CR_aCodEmpresaCargo = mCodEmpresaCargo

        End Get
        Set(ByVal Value As String)

            mCodEmpresaCargo = Value

        End Set
    End Property

    Private mCodCargo As String = ""
    Public Property CR_aHSCodCargo() As String
        Get

            CR_aHSCodCargo = mCodCargo

        End Get
        Set(ByVal Value As String)

            mCodCargo = Value

        End Set
    End Property

    ''' <summary>
    ''' Same storage as CR_aHGDenominacao: mDenominacao.
    ''' </summary>
    Public Property CR_aHSDenominacao() As String
        Get

            CR_aHSDenominacao = mDenominacao

        End Get
        Set(ByVal Value As String)

            mDenominacao = Value

        End Set
    End Property

    Private mValorSalario As Double
    Public Property CR_aHSValorSalario() As Double
        Get

            CR_aHSValorSalario = mValorSalario

        End Get
        Set(ByVal Value As Double)

            mValorSalario = Value

        End Set
    End Property

    ''' <summary>
    ''' Same storage as CR_aHGVariacaoPercentual: mVariacaoPercentual.
    ''' </summary>
    Public Property CR_aVariacaoPercentual() As Double
        Get

            CR_aVariacaoPercentual = mVariacaoPercentual

        End Get
        Set(ByVal Value As Double)

            mVariacaoPercentual = Value

        End Set
    End Property

    ''' <summary>
    ''' Goes to CodGrupo in the salary history. In CR_AtualizaCargoSalario it goes to
    ''' pffCodTabSalarial in PESSOA_FIS_FUNC, while mCodTabela is not written there.
    ''' </summary>
    Private mCodGrupo As String = ""
    Public Property CR_aHSCodGrupo() As String
        Get

            CR_aHSCodGrupo = mCodGrupo

        End Get
        Set(ByVal Value As String)

            mCodGrupo = Value

        End Set
    End Property

    Private mCodClasse As String = ""
    Public Property CR_aHSCodClasse() As String
        Get

            CR_aHSCodClasse = mCodClasse

        End Get
        Set(ByVal Value As String)

            mCodClasse = Value

        End Set
    End Property

    Private mCodTabela As String = ""
    Public Property CR_aHSCodTabela() As String
        Get

            CR_aHSCodTabela = mCodTabela

        End Get
        Set(ByVal Value As String)

            mCodTabela = Value

        End Set
    End Property

    ''' <summary>
    ''' Salary vigencia date. INSERTs write NULL when it trims to empty. The salary UPDATE in
    ''' CR_Salva writes NULL whenever VB6Methods.IsDate6 rejects it.
    ''' </summary>
    Private mDataVigencia As Object
    Public Property CR_aHSDataVigencia() As Object
        Get

            CR_aHSDataVigencia = mDataVigencia

        End Get
        Set(ByVal Value As Object)

            mDataVigencia = Value

        End Set
    End Property

    Private mNroNivel As Short
    Public Property CR_aHSNroNivel() As Short
        Get

            CR_aHSNroNivel = mNroNivel

        End Get
        Set(ByVal Value As Short)

            mNroNivel = Value

        End Set
    End Property

    Private mCodEmpresa As String = ""
    Public Property CR_aCodEmpresa() As String
        Get

            CR_aCodEmpresa = mCodEmpresa

        End Get
        Set(ByVal Value As String)

            mCodEmpresa = Value

        End Set
    End Property

    Private mNroFilial As Short
    Public Property CR_aNroFilial() As Short
        Get

            CR_aNroFilial = mNroFilial

        End Get
        Set(ByVal Value As Short)

            mNroFilial = Value

        End Set
    End Property

    Private mNroMatricula As Integer
    Public Property CR_aNroMatricula() As Integer
        Get

            CR_aNroMatricula = mNroMatricula

        End Get
        Set(ByVal Value As Integer)

            mNroMatricula = Value

        End Set
    End Property

    Private mNroRegistro As Integer
    Public Property CR_aNroRegistro() As Integer
        Get

            CR_aNroRegistro = mNroRegistro

        End Get
        Set(ByVal Value As Integer)

            mNroRegistro = Value

        End Set
    End Property

    ''' <summary>
    ''' Reads and replaces gCnx, a connection shared outside this instance. It must be set before
    ''' CR_Inicializa, which fails when gCnx is Nothing. Every query and statement here runs on it.
    ''' </summary>
    Public Property CR_iBDConexao() As Connection
        Get

            CR_iBDConexao = gCnx

        End Get
        Set(ByVal Value As Connection)

            gCnx = Value

        End Set
    End Property

    'METODOS DO MODULO
    '*****************************************************************
    Public Sub CR_MontaSetAsc()

        ' Loads the person's whole gratification history, oldest DataAlteracao first, and copies
        ' the first row into the fields. Later rows come from CR_LeProximo(cr1Gratificacao).
        ' Errors jump to TrataErro, which displays them and sets mRetorno to 2.
        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: MontaSetAsc", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Closes the previous set before replacing it. State 1 is ADO's open state, and Close on a
        ' recordset that is not open would raise an error.
        If Not mDset Is Nothing Then If mDset.State = 1 Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSQL = "SELECT * FROM RGL_HISTORICO_GRATIFICACAO"
        ' The markers that precede the values (% before integers, @ before dates, $[...] around
        ' text, # before doubles) are left for oSql.CR_Traduz to turn into the statement it
        ' returns in CR_SQLGerado.
        vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " ORDER BY DataAlteracao ASC"

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            ' Connection.Execute returns a fresh recordset, so the one created just above is
            ' replaced here. A failed translation never reaches the database.
            mDset = gCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: MontaSetAsc", 0)
            mRetorno = 2
            Exit Sub
        End If

        'VERIFICA SE NAO ENCONTROU REGISTROS
        If mDset.EOF = True Then
            ' EOF right after opening means no rows. mRetorno becomes 1 and the fields keep the
            ' values they had before the call.
            mRetorno = 1
            Exit Sub
        End If

        ' Uses the gratification branch of sMoveDados. That branch sets mRetorno to 0, or 2 if
        ' reading a column fails.
        sMoveDados(crEnumHSSelectSet.cr1Gratificacao)

        Exit Sub

TrataErro:
        ' Any runtime error in this method lands here. It is shown through oErro, and the fields
        ' are left as far as sMoveDados got.
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MontaSetASC", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Read this after each Sub call: 0 for success or a loaded row, 1 for no rows or end of set, 2
    ''' for an error already displayed.
    ''' </summary>
    Public ReadOnly Property CR_oRetorno() As Short
        Get

            CR_oRetorno = mRetorno

        End Get
    End Property

    Public WriteOnly Property CR_iBDClasse() As Short
        Set(ByVal Value As Short)

            mClasseBD = Value

        End Set
    End Property

    Public Function CR_Inicializa() As Boolean

        ' Resets mInicializado, then rejects an unassigned database class (-1) or a missing gCnx.
        ' Only after both checks does it create the helper objects and mark the instance ready.
        ' The result is mInicializado itself, so a failed call leaves the instance uninitialised
        ' even if an earlier call had succeeded.
        On Error GoTo TrataErro

        'ASSUME QUE NAO FOI INICIALIZADO
        mInicializado = False
        'INICIALIZANDO A CLASSE BASE
        If mClasseBD = -1 Then
            oErro.CR_ExibeErros(1020, "", vbOKOnly + vbCritical, "Inicialização", 1)
            GoTo FimInicia
        End If

        'VERIFICA A CONEXAO COM O BD
        If gCnx Is Nothing Then
            oErro.CR_ExibeErros(1002, "", vbOKOnly + vbCritical, "Inicialização", 1)
            GoTo FimInicia
        End If

        ' Each successful call creates new oDll, oSql and oErro objects. oSql receives the
        ' database class and an empty schema, which decide how later CR_Traduz calls translate the
        ' marked SQL.
        oDll = New CRLib80.CRBiblioteca
        oSql = New CRSql80.CRSql
        oErro = New CRErro80.CRGerenciadorDeErros
        oSql.CR_DBClasse = mClasseBD
        oSql.CR_DBEsquema = ""

        mInicializado = True
FimInicia:

        CR_Inicializa = mInicializado

        Exit Function

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Inicialização", 0)
        ' A runtime error leaves mInicializado False, and Resume FimInicia makes the function
        ' return False.
        Resume FimInicia

    End Function

    Public Function CR_PedeDadosHistorico() As crEnumHSTipoRetorno

        ' Copies mDataAlteracao into H_DADOS.DataHistorico, shows the history form, and then reads
        ' back the date and motive the user confirmed. The form's answer stays in H_DADOS.Retorno
        ' after the call, and both Atualiza functions test it later for cr2Dispensa.
        On Error GoTo TrataErro

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: PedeDadosHistorico", 1)
            mRetorno = 2
            CR_PedeDadosHistorico = -1
            Exit Function
        End If

        ' O PROCESSO CONTINUA
        H_DADOS.DataHistorico = mDataAlteracao

        ' Show with style 1 opens the form modally, so execution continues only after the form
        ' closes and H_DADOS holds its answer.
        fDadosHistorico.Show(1, Nothing)

        VB6Methods.DoEvents6()

        ' Only a cr0Continua answer overwrites mDataAlteracao and mCodMotivo. Any other answer
        ' leaves both fields unchanged but is still returned to the caller.
        If H_DADOS.Retorno = crEnumHSTipoRetorno.cr0Continua Then

            ' PEGA OS DADOS DA TELA
            mDataAlteracao = H_DADOS.DataHistorico
            mCodMotivo = H_DADOS.CodMotivo

        End If

        CR_PedeDadosHistorico = H_DADOS.Retorno

        Exit Function

        'FECHA A FUNCAO
FimDadosHistorico:

        Exit Function

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: PedeDadosHistorico", 0)
        ' On an error, -1 is returned, the same value used when the instance is not initialised,
        ' and control leaves through FimDadosHistorico.
        CR_PedeDadosHistorico = -1
        Resume FimDadosHistorico

    End Function

    Public Sub CR_MontaSet(ByVal pQual As crEnumHSSelectSet, ByVal pModo As crEnumHSModoSet)
        ' Opens a salary (cr0CargoSalario) or gratification set for mCodPessoa and loads its first
        ' row. pModo picks either an exact-key lookup or an ordered list of the whole history.
        ' Pass the same pQual to CR_LeProximo afterwards, because the two kinds load different
        ' fields.
        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mDset Is Nothing Then If mDset.State = 1 Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset

        'MONTA O SQL DE BUSCA
        If pQual = crEnumHSSelectSet.cr0CargoSalario Then
            vSQL = "SELECT * FROM RGL_HISTORICO_SALARIAL"
            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa

            ' Salary modes: cr1SetIndividual matches person, date and motive. cr1SetTotalData
            ' sorts newest first, with ties broken by higher salary. Any other mode sorts by
            ' salary first, so rows with 3000 and 2500 come in that order whatever their dates.
            If pModo = crEnumHSModoSet.cr1SetIndividual Then
                vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
                vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            ElseIf pModo = crEnumHSModoSet.cr1SetTotalData Then
                vSQL = vSQL & " ORDER BY DataAlteracao DESC, ValorSalario DESC"
            Else
                vSQL = vSQL & " ORDER BY ValorSalario DESC, DataAlteracao DESC"
            End If

        Else

            vSQL = "SELECT * FROM RGL_HISTORICO_GRATIFICACAO"
            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa

            ' The gratification lookup needs all six key columns. Every mode other than
            ' cr1SetIndividual returns the full history, newest DataAlteracao first.
            If pModo = crEnumHSModoSet.cr1SetIndividual Then
                vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
                vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo
                vSQL = vSQL & "] AND CodEmpresaGratificacao=$[" & mCodEmpresaCargo
                vSQL = vSQL & "] AND CodTabela=$[" & mCodTabelaGrat
                vSQL = vSQL & "] AND CodGratificacao=$[" & mCodGratificacao & "]"
            Else
                vSQL = vSQL & " ORDER BY DataAlteracao DESC"
            End If

        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            mDset = gCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        'VERIFICA SE NAO ENCONTROU REGISTROS
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' Copies the first row into the fields and sets mRetorno to 0. An empty set stopped above
        ' with mRetorno 1.
        sMoveDados(pQual)

        Exit Sub

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    Public Sub CR_Salva(ByVal pQual As crEnumHSSelectSet, ByVal pModo As crEnumHSModoSalva)
        ' Saves the current fields as one history row. First it probes for the row by key, then it
        ' chooses INSERT or UPDATE from pModo and whether the probe found a row. It ends with
        ' mRetorno 0 on success and 2 on any refusal or error. Every exit passes through
        ' TerminaProc, which closes the probe recordset.
        On Error GoTo TrataErro

        Dim vSQL As String = ""
        Dim vModoExecucao As Short
        Dim vrs As New ADODB.Recordset

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: Salva", 1)
            mRetorno = 2
            GoTo TerminaProc
        End If

        'BASE PARA O SELECT
        'MONTA O SQL DE BUSCA
        If pQual = crEnumHSSelectSet.cr0CargoSalario Then
            ' The probe selects only CodPessoa because it needs nothing beyond whether a row with
            ' this key exists. The gratification key adds company, table and gratification code.
            vSQL = "SELECT CodPessoa FROM RGL_HISTORICO_SALARIAL"
            vSQL = vSQL & " WHERE CodPessoa =% " & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        Else
            vSQL = "SELECT CodPessoa FROM RGL_HISTORICO_GRATIFICACAO"
            vSQL = vSQL & " WHERE CodPessoa =% " & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo
            vSQL = vSQL & "] AND CodEmpresaGratificacao=$[" & mCodEmpresaCargo
            vSQL = vSQL & "] AND CodTabela=$[" & mCodTabelaGrat
            vSQL = vSQL & "] AND CodGratificacao=$[" & mCodGratificacao & "]"
        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            vrs = gCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: Salva", 0)
            mRetorno = 2
            GoTo TerminaProc
        End If

        'VERIFICA SE NAO ENCONTROU REGISTROS
        If vrs.EOF = True Then

            ' Decision table. No row with cr1SalvaInclusao gives an insert (vModoExecucao 1). No
            ' row with any other mode gives error 45. An existing row with cr1SalvaInclusao gives
            ' error 15. An existing row with any other mode gives an update (vModoExecucao 0).
            If pModo = crEnumHSModoSalva.cr1SalvaInclusao Then
                vModoExecucao = 1
            Else
                oErro.CR_ExibeErros(45, "", vbOKOnly + vbCritical, "Método: Salva", 1)
                mRetorno = 2
                GoTo TerminaProc
            End If

        Else

            If pModo = crEnumHSModoSalva.cr1SalvaInclusao Then
                oErro.CR_ExibeErros(15, "", vbOKOnly + vbCritical, "Método: Salva", 1)
                mRetorno = 2
                GoTo TerminaProc
            Else
                vModoExecucao = 0
            End If

        End If

        'SE ENCONTROU REGISTROS
        If pQual = crEnumHSSelectSet.cr1Gratificacao Then
            ' Gratification saves skip the salary block. The salary block ends with GoTo
            ' TerminaProc, so only one of the two statements ever runs.
            GoTo MontaGratificacao
        End If

MontaSalario:
        ' Each value in the VALUES list must stay in the same position as its column above. Date
        ' fields that trim to "" (for example after a null was loaded) are written as NULL instead
        ' of an empty date.
        If vModoExecucao = 1 Then

            vSQL = "INSERT INTO RGL_HISTORICO_SALARIAL("
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "DataAlteracao,"
            vSQL = vSQL & "CodMotivo,"
            vSQL = vSQL & "CodEmpresaCargo,"
            vSQL = vSQL & "CodCargo,"
            vSQL = vSQL & "Denominacao,"
            vSQL = vSQL & "ValorSalario,"
            vSQL = vSQL & "VariacaoPercentual,"
            vSQL = vSQL & "CodGrupo,"
            vSQL = vSQL & "CodClasse,"
            vSQL = vSQL & "CodTabela,"
            vSQL = vSQL & "DataVigencia,"
            vSQL = vSQL & "NroNivel,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "NroRegistro,"
            vSQL = vSQL & "NroMatricula)"
            vSQL = vSQL & " VALUES ("
            vSQL = vSQL & "%" & mCodPessoa
            If Trim(mDataAlteracao) = "" Then
                vSQL = vSQL & ",NULL"
            Else
                vSQL = vSQL & ",@" & mDataAlteracao
            End If
            vSQL = vSQL & ",$[" & mCodMotivo
            vSQL = vSQL & "],$[" & mCodEmpresaCargo
            vSQL = vSQL & "],$[" & mCodCargo
            vSQL = vSQL & "],$[" & mDenominacao
            vSQL = vSQL & "],#" & mValorSalario
            vSQL = vSQL & ",#" & mVariacaoPercentual
            vSQL = vSQL & ",$[" & mCodGrupo
            vSQL = vSQL & "],$[" & mCodClasse
            vSQL = vSQL & "],$[" & mCodTabela
            If Trim(mDataVigencia) = "" Then
                vSQL = vSQL & "],NULL"
            Else
                vSQL = vSQL & "],@" & mDataVigencia
            End If
            vSQL = vSQL & ",%" & mNroNivel
            vSQL = vSQL & ",$[" & mCodEmpresa
            vSQL = vSQL & "],%" & mNroFilial
            vSQL = vSQL & ",%" & mNroRegistro
            vSQL = vSQL & ",%" & mNroMatricula & ")"

        Else

            ' The key columns CodPessoa, DataAlteracao and CodMotivo appear only in the WHERE
            ' clause, so an update cannot move a row to a different key. DataVigencia becomes NULL
            ' whenever VB6Methods.IsDate6 rejects the field, not only when it is empty.
            vSQL = "UPDATE RGL_HISTORICO_SALARIAL SET "
            vSQL = vSQL & "CodEmpresaCargo =$[" & mCodEmpresaCargo
            vSQL = vSQL & "],CodCargo =$[" & mCodCargo
            vSQL = vSQL & "],Denominacao =$[" & mDenominacao
            vSQL = vSQL & "],ValorSalario = #" & mValorSalario
            vSQL = vSQL & ",VariacaoPercentual = #" & mVariacaoPercentual
            vSQL = vSQL & ",CodGrupo =$[" & mCodGrupo
            vSQL = vSQL & "],CodClasse =$[" & mCodClasse
            vSQL = vSQL & "],CodTabela =$[" & mCodTabela
            If Not (VB6Methods.IsDate6(mDataVigencia)) Then
                vSQL = vSQL & "],DataVigencia = NULL"
            Else
                vSQL = vSQL & "],DataVigencia = @ " & mDataVigencia
            End If
            vSQL = vSQL & ",NroNivel = %" & mNroNivel
            vSQL = vSQL & ",CodEmpresa =$[" & mCodEmpresa
            vSQL = vSQL & "],NroFilial =%" & mNroFilial
            vSQL = vSQL & ",NroRegistro = %" & mNroRegistro
            vSQL = vSQL & ",NroMatricula = %" & mNroMatricula
            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @ " & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            ' Runs the translated INSERT or UPDATE without asking for a recordset. A database
            ' error here goes to TrataErro.
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: Salva", 0)
            mRetorno = 2
            GoTo TerminaProc
        End If

        mRetorno = 0

        ' Jumps past the gratification block straight to TerminaProc, which closes the probe
        ' recordset.
        GoTo TerminaProc

MontaGratificacao:
        ' The column list and the values list each call CR_f77ExisteColunaTabela on their own.
        ' Both calls must give the same answer, or the counts of columns and values will differ.
        ' Each call also runs its own probe query.
        If vModoExecucao = 1 Then

            vSQL = "INSERT INTO RGL_HISTORICO_GRATIFICACAO("
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "DataAlteracao,"
            vSQL = vSQL & "CodMotivo,"
            vSQL = vSQL & "CodEmpresaGratificacao,"
            vSQL = vSQL & "CodTabela,"
            vSQL = vSQL & "DataVigencia,"
            vSQL = vSQL & "CodGratificacao,"
            vSQL = vSQL & "Denominacao,"
            vSQL = vSQL & "ValorGratificacao,"
            vSQL = vSQL & "VariacaoPercentual,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "NroRegistro,"
            vSQL = vSQL & "NroMatricula"
            ' Tratamento para a existencia do campo AtoDesignacao na tabela RGL_HISTORICO_GRATIFICACAO para as bases que ainda nao integram o CRW435
            If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then
                vSQL = vSQL & ",AtoDesignacao,"
                vSQL = vSQL & "AtoDispensa,"
                vSQL = vSQL & "AtoIncorporacao,"
                vSQL = vSQL & "IncorporaFuncao, "
                vSQL = vSQL & "DataIniFuncConf, "
                vSQL = vSQL & "DataFimFuncConf, "
                vSQL = vSQL & "DataIncorporacao, "
                vSQL = vSQL & "ValorIncorporacao"
            End If
            vSQL = vSQL & ") VALUES ("
            vSQL = vSQL & "%" & mCodPessoa
            ' The gratification insert follows the salary one. mCodEmpresaCargo fills
            ' CodEmpresaGratificacao, and mCodTabelaGrat with mDataVigenciaGrat fill CodTabela and
            ' DataVigencia.
            If Trim(mDataAlteracao) = "" Then
                vSQL = vSQL & ",NULL"
            Else
                vSQL = vSQL & ",@" & mDataAlteracao
            End If
            vSQL = vSQL & ",$[" & mCodMotivo
            vSQL = vSQL & "],$[" & mCodEmpresaCargo
            vSQL = vSQL & "],$[" & mCodTabelaGrat
            If Trim(mDataVigenciaGrat) = "" Then
                vSQL = vSQL & "],NULL"
            Else
                vSQL = vSQL & "],@" & mDataVigenciaGrat
            End If
            vSQL = vSQL & ",$[" & mCodGratificacao
            vSQL = vSQL & "],$[" & mDenominacao
            vSQL = vSQL & "],#" & mValorGratificacao
            vSQL = vSQL & ",#" & mVariacaoPercentual
            vSQL = vSQL & ",$[" & mCodEmpresa
            vSQL = vSQL & "],%" & mNroFilial
            vSQL = vSQL & ",%" & mNroRegistro
            vSQL = vSQL & ",%" & mNroMatricula
            If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then
                vSQL = vSQL & ",$[" & mAtoDesignacao
                vSQL = vSQL & "],$[" & mAtoDispensa
                vSQL = vSQL & "],$[" & mAtoIncorporacao
                vSQL = vSQL & "],%" & mIncorporaFuncao
                If Trim(mDataIniFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIniFuncConf
                End If
                If Trim(mDataFimFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataFimFuncConf
                End If
                If Trim(mDataIncorporacao) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIncorporacao
                End If
                vSQL = vSQL & ",#" & mValorIncorporacao
            End If

            vSQL = vSQL & ")"
        Else

            ' CodEmpresaGratificacao, CodTabela and CodGratificacao are assigned the same values
            ' the WHERE clause matches, so in practice they stay unchanged. The date fields use
            ' VB6Methods.IsDate6 to choose NULL, as in the salary update.
            vSQL = "UPDATE RGL_HISTORICO_GRATIFICACAO SET "
            vSQL = vSQL & "CodEmpresaGratificacao =$[" & mCodEmpresaCargo
            vSQL = vSQL & "],CodTabela =$[" & mCodTabelaGrat

            If Not (VB6Methods.IsDate6(mDataVigenciaGrat)) Then
                vSQL = vSQL & "],DataVigencia = NULL"
            Else
                vSQL = vSQL & "],DataVigencia = @" & mDataVigenciaGrat
            End If
            vSQL = vSQL & ",CodGratificacao =$[" & mCodGratificacao
            vSQL = vSQL & "],Denominacao =$[" & mDenominacao
            vSQL = vSQL & "],ValorGratificacao = #" & mValorGratificacao
            vSQL = vSQL & ",VariacaoPercentual = #" & mVariacaoPercentual
            vSQL = vSQL & ",CodEmpresa =$[" & mCodEmpresa
            vSQL = vSQL & "],NroFilial = %" & mNroFilial
            vSQL = vSQL & ",NroRegistro = %" & mNroRegistro
            vSQL = vSQL & ",NroMatricula = %" & mNroMatricula
            ' Tratamento para a existencia do campo AtoDesignacao na tabela RGL_HISTORICO_GRATIFICACAO para as bases que ainda nao integram o CRW435
            If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then
                vSQL = vSQL & ",AtoDesignacao =$[" & mAtoDesignacao
                vSQL = vSQL & "],AtoDispensa =$[" & mAtoDispensa
                vSQL = vSQL & "],AtoIncorporacao =$[" & mAtoIncorporacao
                vSQL = vSQL & "],IncorporaFuncao = %" & mIncorporaFuncao
                If Not (VB6Methods.IsDate6(mDataIniFuncConf)) Then
                    vSQL = vSQL & ",DataIniFuncConf = NULL"
                Else
                    vSQL = vSQL & ",DataIniFuncConf = @" & mDataIniFuncConf
                End If
                If Not (VB6Methods.IsDate6(mDataFimFuncConf)) Then
                    vSQL = vSQL & ",DataFimFuncConf = NULL"
                Else
                    vSQL = vSQL & ",DataFimFuncConf = @" & mDataFimFuncConf
                End If
                If Not (VB6Methods.IsDate6(mDataIncorporacao)) Then
                    vSQL = vSQL & ",DataIncorporacao = NULL"
                Else
                    vSQL = vSQL & ",DataIncorporacao = @" & mDataIncorporacao
                End If
                vSQL = vSQL & ",ValorIncorporacao = #" & mValorIncorporacao
            End If

            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo
            vSQL = vSQL & "] AND CodEmpresaGratificacao=$[" & mCodEmpresaCargo
            vSQL = vSQL & "] AND CodTabela=$[" & mCodTabelaGrat
            vSQL = vSQL & "] AND CodGratificacao=$[" & mCodGratificacao & "]"
        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: Salva", 0)
            mRetorno = 2
            GoTo TerminaProc
        End If

        mRetorno = 0

        'FECHA RECORDSET
TerminaProc:
        ' Reached on success and on every refusal. The probe recordset is closed only if it is
        ' open, because it stays unopened when the method stops before running the probe.
        If vrs.State = 1 Then vrs.Close()
        vrs = Nothing

        Exit Sub

TrataErro:
        'CASO TENHA OCORRIDO ALGUM ERRO
        If oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: Salva", 0) = 4 Then
            If pQual = crEnumHSSelectSet.cr1Gratificacao Then
                Resume MontaGratificacao
            Else
                Resume MontaSalario
            End If
        Else
            mRetorno = 2
            Resume TerminaProc
        End If

    End Sub

    Public Function CR_AtualizaCargoSalario() As Boolean
        ' Replaces the salary history row for the current key and recomputes its percentage
        ' change. It also copies the current job and salary into PESSOA_FIS_FUNC for the person.
        ' All of this runs in one transaction unless mClasseBD is 2. The result is True only after
        ' every statement succeeded, and each failure path rolls back where a transaction was
        ' begun.
        On Error GoTo Trata_Erro

        Dim vSQL As String = ""
        Dim vOrigem As Boolean = False
        Dim vrs As ADODB.Recordset
        ' Rate written to the history row when no earlier salary is available: either no row
        ' remains, or the latest one has a null or zero ValorSalario.
        Dim vTxsalario As Double = 100.0

        'ASSUME QUE O RETORNO DA FUNCAO E FALSO
        CR_AtualizaCargoSalario = False

        'VERIFICA SE FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 1)
            Exit Function
        End If

        'VERIFICA SE HA VALOR NO CODIGO DA PESSOA
        If mCodPessoa < 1 Then
            oErro.CR_ExibeErros(832, "IUP", vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 1)
            Exit Function
        End If

        If mClasseBD <> 2 Then
            ' vOrigem below is set whether or not a transaction was begun. The error handler
            ' therefore also checks mClasseBD before calling RollbackTrans.
            gCnx.BeginTrans()
        End If
        vOrigem = True
        'ALTERACAO PARA SALVAR OS CAMPOS NOVOS
        If IsDate(mDataAlteracao) And mCodMotivo <> "" Then

            vSQL = "DELETE FROM RGL_HISTORICO_SALARIAL"
            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"

            'TRADUZ O SQL
            If (oSql.CR_Traduz(vSQL, False)) Then
                gCnx.Execute(oSql.CR_SQLGerado)
            Else
                oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 0)
                If mClasseBD <> 2 Then gCnx.RollbackTrans()
                Exit Function
            End If

        End If

        'CALCULO DA VARIACAO PERCENTUAL
        If IsDate(mDataAlteracao) And mCodMotivo <> "" Then

            ' Runs after the delete, so the row being replaced is no longer in the set. The first
            ' row is the most recent remaining DataAlteracao, which may be later than
            ' mDataAlteracao.
            vSQL = "SELECT * FROM RGL_HISTORICO_SALARIAL"
            vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
            vSQL = vSQL & " ORDER BY DataAlteracao DESC"

            'TRADUZ O SQL
            If (oSql.CR_Traduz(vSQL, False)) Then
                vrs = gCnx.Execute(oSql.CR_SQLGerado, , 0)
            Else
                oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 0)
                If mClasseBD <> 2 Then gCnx.RollbackTrans()
                Exit Function
            End If

            'VERIFICA SE ENCONTROU REGISTROS COM SALARIO
            If vrs.EOF <> True AndAlso Not VB6VariantMethods.IsNull6(vrs.Fields("ValorSalario").Value) _
                AndAlso vrs.Fields("ValorSalario").Value <> 0 Then
                ' Percentage change against the most recent remaining salary. For example, 2000 to
                ' 2150 gives (2150*100/2000)-100 = 7.5, and 3000 to 2700 gives -10.
                vTxsalario = ((mValorSalario * 100) / vrs.Fields("ValorSalario").Value) - 100
            End If
            vrs.Close()
        End If

        ' Updates the person's current record unconditionally, even when no history row is
        ' written. mCodGrupo goes to pffCodTabSalarial.
        vSQL = "UPDATE PESSOA_FIS_FUNC "
        vSQL = vSQL & " SET pffCodCargo=$[" & mCodCargo
        vSQL = vSQL & "],pffNivelSalarial=%" & mNroNivel
        vSQL = vSQL & ",pffCodClasse=$[" & mCodClasse
        vSQL = vSQL & "],pffCodTabSalarial=$[" & mCodGrupo
        vSQL = vSQL & "],pffValorSalario=#" & mValorSalario
        vSQL = vSQL & " WHERE pffCodPessoa=%" & mCodPessoa

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 0)
            If mClasseBD <> 2 Then gCnx.RollbackTrans()
            Exit Function
        End If

        ' SO GRAVA OS DADOS NA TAB DE HISTORICO E PARA AS EMPRESAS EM QUESTAO SE A ROTINA QUE O CHAMOU
        ' NAO DEU RETORNO INDICANDO QUE A SUA EXECUCAO DEVE SER INTERROMPIDA SEM EFEITOS SUPLEMENTARES.
        If H_DADOS.Retorno <> crEnumHSTipoRetorno.cr2Dispensa Then

            'ALTERACAO PARA SALVAR OS CAMPOS NOVOS
            If IsDate(mDataAlteracao) And mCodMotivo <> "" Then

                ' Skipped when the last history form answered cr2Dispensa. In that case the old
                ' history row is already deleted and PESSOA_FIS_FUNC is updated, but no new
                ' history row is written before the commit.
                vSQL = "INSERT INTO RGL_HISTORICO_SALARIAL("
                vSQL = vSQL & "CodPessoa,"
                vSQL = vSQL & "DataAlteracao,"
                vSQL = vSQL & "CodMotivo,"
                vSQL = vSQL & "CodEmpresaCargo,"
                vSQL = vSQL & "CodCargo,"
                vSQL = vSQL & "Denominacao,"
                vSQL = vSQL & "ValorSalario,"
                vSQL = vSQL & "VariacaoPercentual,"
                vSQL = vSQL & "CodGrupo,"
                vSQL = vSQL & "CodClasse,"
                vSQL = vSQL & "CodTabela,"
                vSQL = vSQL & "DataVigencia,"
                vSQL = vSQL & "NroNivel,"
                vSQL = vSQL & "CodEmpresa,"
                vSQL = vSQL & "NroFilial,"
                vSQL = vSQL & "NroRegistro,"
                vSQL = vSQL & "NroMatricula)"
                vSQL = vSQL & " VALUES (" & "%" & mCodPessoa
                If Trim(mDataAlteracao) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataAlteracao
                End If
                vSQL = vSQL & ",$[" & mCodMotivo
                vSQL = vSQL & "],$[" & mCodEmpresaCargo
                vSQL = vSQL & "],$[" & mCodCargo
                vSQL = vSQL & "],$[" & mDenominacao
                vSQL = vSQL & "],#" & mValorSalario
                ' Rounded to two decimals before concatenation. For example, 3000 to 3100 gives
                ' 3.3333..., which is written as 3.33.
                vSQL = vSQL & ",#" & Math.Round(vTxsalario, 2)
                vSQL = vSQL & ",$[" & mCodGrupo
                vSQL = vSQL & "],$[" & mCodClasse
                vSQL = vSQL & "],$[" & mCodTabela
                If Trim(mDataVigencia) = "" Then
                    vSQL = vSQL & "],NULL"
                Else
                    vSQL = vSQL & "],@" & mDataVigencia
                End If
                vSQL = vSQL & ",%" & mNroNivel
                vSQL = vSQL & ",$[" & mCodEmpresa
                vSQL = vSQL & "],%" & mNroFilial
                vSQL = vSQL & ",%" & mNroRegistro
                vSQL = vSQL & ",%" & mNroMatricula & ")"

                'TRADUZ O SQL
                If (oSql.CR_Traduz(vSQL, False)) Then
                    gCnx.Execute(oSql.CR_SQLGerado)
                Else
                    oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 0)
                    If mClasseBD <> 2 Then gCnx.RollbackTrans()
                    Exit Function
                End If

            End If

        End If

        If mClasseBD <> 2 Then
            ' Commits everything above only when a transaction was begun. vOrigem is cleared right
            ' after so the handler cannot roll back a committed transaction.
            gCnx.CommitTrans()
        End If

        vOrigem = False

        CR_AtualizaCargoSalario = True

Trata_Fim:

        Exit Function

Trata_Erro:

        ' After showing the error, rolls back only when a transaction was begun and not yet
        ' finished, then returns False through Trata_Fim.
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: AtualizaCargoSalario", 0)
        If mClasseBD <> 2 Then
            If vOrigem Then
                gCnx.RollbackTrans()
                vOrigem = False
            End If
        End If
        CR_AtualizaCargoSalario = False
        Resume Trata_Fim

    End Function

    Public Function CR_AtualizaGratificacao(ByVal pModo As crEnumHSModoAlteracao) As Boolean
        ' Rewrites the gratification history for person, date and motive, and adds or removes the
        ' person's active gratification in GRATIF_PESSOA according to pModo. All of this runs in
        ' one transaction unless mClasseBD is 2. The person, date and motive must be filled, or
        ' the function returns False before starting.
        On Error GoTo TrataErro

        Dim vSQL As String = ""
        Dim vOrigem As Boolean = False

        'ASSUME QUE O RETORNO DA FUNCAO E FALSO
        CR_AtualizaGratificacao = False

        'VERIFICA SE FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 1)
            Exit Function
        End If

        'VERIFICA SE HA VALOR NO IUP
        If mCodPessoa < 1 Then
            oErro.CR_ExibeErros(832, "IUP", vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 1)
            Exit Function
        End If

        'VERIFICA SE HA VALOR NA DATA DE ALTERACAO
        If (mDataAlteracao = "") Then
            ' Compares the Object field with "". A date value counts as filled here, whatever date
            ' it holds.
            oErro.CR_ExibeErros(832, "Data da Alteração", vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 1)
            Exit Function
        End If

        'VERIFICA SE HA VALOR NO MOTIVO
        If (mCodMotivo = "") Then
            oErro.CR_ExibeErros(832, "Código do Motivo", vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 1)
            Exit Function
        End If

        If mClasseBD <> 2 Then
            ' As in CR_AtualizaCargoSalario, vOrigem marks the point from which the handler may
            ' roll back, and mClasseBD 2 means no transaction is used.
            gCnx.BeginTrans()
        End If
        vOrigem = True

        'ALTERACAO PARA SALVAR OS CAMPOS NOVOS
        vSQL = "DELETE FROM RGL_HISTORICO_GRATIFICACAO"
        ' This delete matches only the person, date and motive, so it removes every gratification
        ' history row sharing them, not only the one for mCodGratificacao.
        vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
        vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 0)
            If mClasseBD <> 2 Then gCnx.RollbackTrans()
            Exit Function
        End If

        ' crIncluirGratificacao inserts the gratification into GRATIF_PESSOA. Any other mode
        ' deletes the row matching person, table, vigencia date and gratification code, the same
        ' four columns CR_AlteraCodRubrica uses.
        If pModo = crEnumHSModoAlteracao.crIncluirGratificacao Then
            vSQL = "INSERT INTO GRATIF_PESSOA"
            vSQL = vSQL & "(gpsCodPessoa,gpsCodTabela,gpsDataVigencia,gpsCodGratificacao,"
            vSQL = vSQL & "gpsCodRubrica"
            ' Probes GRATIF_PESSOA for gpsAtoDesignacao, a separate column and table from the
            ' check on the history table. Both probes in this branch must agree so the column and
            ' value counts match.
            If CR_f77ExisteColunaTabela("GRATIF_PESSOA", "gpsAtoDesignacao") Then
                vSQL = vSQL & ",gpsAtoDesignacao,gpsAtoDispensa,gpsAtoIncorporacao,gpsIncorporaFuncao,"
                vSQL = vSQL & "gpsDataIniFuncConf,gpsDataFimFuncConf,gpsDataIncorporacao,gpsValorIncorporacao"
            End If
            vSQL = vSQL & ")" & " VALUES (" & "%" & mCodPessoa

            ' Unlike the history inserts, the vigencia date is written with @ even when it is
            ' empty. It has no NULL alternative.
            vSQL = vSQL & ",$[" & mCodTabelaGrat & "],@" & mDataVigenciaGrat

            vSQL = vSQL & ",$[" & mCodGratificacao
            vSQL = vSQL & "],%" & mCodRubrica

            ' A inclusao dos campos de pagamento que podem ser usados como
            ' chave para facilitar a atualizacao da rubrica gerada a partir do cadastro de pessoal
            If CR_f77ExisteColunaTabela("GRATIF_PESSOA", "gpsAtoDesignacao") Then

                vSQL = vSQL & ",$[" & mAtoDesignacao
                vSQL = vSQL & "],$[" & mAtoDispensa
                vSQL = vSQL & "],$[" & mAtoIncorporacao
                vSQL = vSQL & "],%" & mIncorporaFuncao

                If Trim(mDataIniFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIniFuncConf
                End If
                If Trim(mDataFimFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataFimFuncConf
                End If
                If Trim(mDataIncorporacao) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIncorporacao
                End If

                vSQL = vSQL & ",#" & mValorIncorporacao

            End If

            vSQL = vSQL & ")"

        Else

            vSQL = "DELETE FROM GRATIF_PESSOA WHERE"
            vSQL = vSQL & " gpsCodPessoa =%" & mCodPessoa
            vSQL = vSQL & " AND gpsCodTabela=$[" & mCodTabelaGrat
            vSQL = vSQL & "] AND gpsDataVigencia=@" & mDataVigenciaGrat
            vSQL = vSQL & " AND gpsCodGratificacao=$[" & mCodGratificacao & "]"

        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 0)
            If mClasseBD <> 2 Then gCnx.RollbackTrans()
            Exit Function
        End If

        ' SO GRAVA OS DADOS NA TAB DE HISTORICO E PARA AS EMPRESAS EM QUESTAO SE A ROTINA QUE O CHAMOU
        ' NAO DEU RETORNO INDICANDO QUE A SUA EXECUCAO DEVE SER INTERROMPIDA SEM EFEITOS SUPLEMENTARES.
        If H_DADOS.Retorno <> crEnumHSTipoRetorno.cr2Dispensa Then

            ' Skipped when the history form answered cr2Dispensa. The GRATIF_PESSOA change above
            ' is still committed. The columns and values match the insert in CR_Salva, including
            ' the optional Ato and Data block.
            vSQL = "INSERT INTO RGL_HISTORICO_GRATIFICACAO("
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "DataAlteracao,"
            vSQL = vSQL & "CodMotivo,"
            vSQL = vSQL & "CodEmpresaGratificacao,"
            vSQL = vSQL & "CodTabela,"
            vSQL = vSQL & "DataVigencia,"
            vSQL = vSQL & "CodGratificacao,"
            vSQL = vSQL & "Denominacao,"
            vSQL = vSQL & "ValorGratificacao,"
            vSQL = vSQL & "VariacaoPercentual,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "NroRegistro,"
            vSQL = vSQL & "NroMatricula"
            ' ALTERACAO PARA SALVAR OS CAMPOS NOVOS
            If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then
                vSQL = vSQL & ",AtoDesignacao,"
                vSQL = vSQL & "AtoDispensa,"
                vSQL = vSQL & "AtoIncorporacao,"
                vSQL = vSQL & "IncorporaFuncao, "
                vSQL = vSQL & "DataIniFuncConf, "
                vSQL = vSQL & "DataFimFuncConf, "
                vSQL = vSQL & "DataIncorporacao, "
                vSQL = vSQL & "ValorIncorporacao"
            End If
            vSQL = vSQL & ") VALUES (%" & mCodPessoa
            If Trim(mDataAlteracao) = "" Then
                vSQL = vSQL & ",NULL"
            Else
                vSQL = vSQL & ",@" & mDataAlteracao
            End If
            vSQL = vSQL & ",$[" & mCodMotivo
            vSQL = vSQL & "],$[" & mCodEmpresaCargo
            vSQL = vSQL & "],$[" & mCodTabelaGrat
            If Trim(mDataVigenciaGrat) = "" Then
                vSQL = vSQL & "],NULL"
            Else
                vSQL = vSQL & "],@" & mDataVigenciaGrat
            End If
            vSQL = vSQL & ",$[" & mCodGratificacao
            vSQL = vSQL & "],$[" & mDenominacao
            vSQL = vSQL & "],#" & mValorGratificacao
            vSQL = vSQL & ",#" & mVariacaoPercentual
            vSQL = vSQL & ",$[" & mCodEmpresa
            vSQL = vSQL & "],%" & mNroFilial
            vSQL = vSQL & ",%" & mNroRegistro
            vSQL = vSQL & ",%" & mNroMatricula
            If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then
                vSQL = vSQL & ",$[" & mAtoDesignacao
                vSQL = vSQL & "],$[" & mAtoDispensa
                vSQL = vSQL & "],$[" & mAtoIncorporacao
                vSQL = vSQL & "],%" & mIncorporaFuncao
                If Trim(mDataIniFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIniFuncConf
                End If
                If Trim(mDataFimFuncConf) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataFimFuncConf
                End If
                If Trim(mDataIncorporacao) = "" Then
                    vSQL = vSQL & ",NULL"
                Else
                    vSQL = vSQL & ",@" & mDataIncorporacao
                End If
                vSQL = vSQL & ",#" & mValorIncorporacao
            End If
            vSQL = vSQL & ")"

            'TRADUZ O SQL
            If (oSql.CR_Traduz(vSQL, False)) Then
                gCnx.Execute(oSql.CR_SQLGerado)
            Else
                oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 0)
                ' The statements already run stay uncommitted until RollbackTrans undoes them
                ' here, so the person's gratification and history never end up half-written.
                If mClasseBD <> 2 Then gCnx.RollbackTrans()
                Exit Function
            End If

        End If

        If mClasseBD <> 2 Then
            ' One commit covers the history delete, the GRATIF_PESSOA change and the optional
            ' history insert.
            gCnx.CommitTrans()
        End If
        vOrigem = False

        CR_AtualizaGratificacao = True
TrataFim:

        Exit Function

TrataErro:

        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: AtualizaGratificacao", 0)
        If mClasseBD <> 2 Then
            If vOrigem Then
                gCnx.RollbackTrans()
                vOrigem = False
            End If
        End If
        CR_AtualizaGratificacao = False
        Resume TrataFim

    End Function

    Public Function CR_AlteraCodRubrica() As Boolean
        ' Sets gpsCodRubrica from mCodRubrica on the GRATIF_PESSOA row found by person, table
        ' code, vigencia date and gratification code. The result stays False from its default when
        ' translation fails, and becomes True only after Execute returns.
        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'MONTA SQL PARA ATUALIZAR A RUBRICA NA TAB DE GRATIF
        vSQL = "UPDATE GRATIF_PESSOA"
        vSQL = vSQL & " SET gpsCodRubrica=%" & mCodRubrica
        vSQL = vSQL & " WHERE gpsCodPessoa =%" & mCodPessoa
        vSQL = vSQL & " AND gpsCodTabela=$[" & mCodTabelaGrat
        vSQL = vSQL & "] AND gpsDataVigencia=@" & mDataVigenciaGrat
        vSQL = vSQL & " AND gpsCodGratificacao=$[" & mCodGratificacao & "]"

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: AlteraCodRubrica", 0)
            Exit Function
        End If

        CR_AlteraCodRubrica = True
TrataFim:

        Exit Function

TrataErro:
        'CASO TENHA OCORRIDO ALGUM ERRO
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: AlteraCodRubrica", 0)
        CR_AlteraCodRubrica = False
        Resume TrataFim

    End Function

    Public Sub CR_Exclui(ByVal pQual As crEnumHSSelectSet)
        ' Deletes the single history row whose key the fields describe: person, date and motive
        ' for salary, plus company, table and gratification code for gratification. The fields
        ' must already hold that key, for instance from CR_MontaSet. mRetorno becomes 0 after
        ' Execute or 2 on any failure.
        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: Exclui", 1)
            mRetorno = 2
            Exit Sub
        End If

        'MONTA O SQL DE BUSCA
        If pQual = crEnumHSSelectSet.cr0CargoSalario Then
            vSQL = "DELETE FROM RGL_HISTORICO_SALARIAL"
            vSQL = vSQL & " WHERE CodPessoa =%" & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"

        Else
            vSQL = "DELETE FROM RGL_HISTORICO_GRATIFICACAO"
            vSQL = vSQL & " WHERE CodPessoa =% " & mCodPessoa
            vSQL = vSQL & " AND DataAlteracao = @" & mDataAlteracao
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo
            vSQL = vSQL & "] AND CodEmpresaGratificacao=$[" & mCodEmpresaCargo
            vSQL = vSQL & "] AND CodTabela=$[" & mCodTabelaGrat
            vSQL = vSQL & "] AND CodGratificacao=$[" & mCodGratificacao & "]"
        End If

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            gCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

        Exit Sub

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    Public Sub CR_LeProximo(ByVal pQual As crEnumHSSelectSet)
        ' Advances the set opened by a MontaSet method and loads the next row of the kind given by
        ' pQual. End of set gives mRetorno 1. Errors are skipped by On Error Resume Next, so when
        ' one occurs, mRetorno holds whatever the last statement reached had set.
        On Error Resume Next

        ' With no set opened yet there is nothing to advance, so this reports end of data rather
        ' than failing.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF = True Then
            mRetorno = 1
        Else
            sMoveDados(pQual)
        End If

    End Sub

    Public Sub CR_MontaSetEsp()
        ' Loads the person's salary rows with DataAlteracao up to and including mDataFinal,
        ' ordered by date and then by cargo code. The first row is copied into the fields, and the
        ' rest come from CR_LeProximo(cr0CargoSalario).
        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'VERIFICA SE JA FOI INICIALIZADO
        If mInicializado = False Then
            oErro.CR_ExibeErros(1005, "", vbOKOnly + vbCritical, "Método: MontaSetEsp", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mDset Is Nothing Then If mDset.State = 1 Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset

        'MONTA O SQL DE BUSCA
        vSQL = "SELECT * FROM RGL_HISTORICO_SALARIAL "
        vSQL = vSQL & " WHERE CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " AND DataAlteracao <=@" & mDataFinal
        vSQL = vSQL & " ORDER BY DataAlteracao ASC, CodCargo ASC"

        'TRADUZ O SQL
        If (oSql.CR_Traduz(vSQL, False)) Then
            mDset = gCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbOKOnly + vbCritical, "Método: MontaSetEsp", 0)
            mRetorno = 2
            Exit Sub
        End If

        'VERIFICA SE NAO ENCONTROU REGISTROS
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados(crEnumHSSelectSet.cr0CargoSalario)

        Exit Sub

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MontaSetEsp", 0)
        mRetorno = 2

    End Sub

    Private Sub sMoveDados(ByVal pQual As crEnumHSSelectSet)
        ' Copies the current mDset row into the fields through the salary or gratification branch,
        ' chosen by pQual. Each null column becomes "" for text and dates or 0 for numbers. A row
        ' that loads completely gives mRetorno 0, and a failure while reading a column gives 2,
        ' with the fields partly updated.
        On Error GoTo TrataErro

        ' VERIFICA SE NAO HA REGISTRO EM MEMORIA
        If mDset Is Nothing Then
            ' Repeats the caller's checks so CR_LeProximo can rely on this method alone once it
            ' has moved.
            mRetorno = 1
            Exit Sub
        End If

        'VERIFICA NOVAMENTE SE HA REGISTRO
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        'SE FOI DADOS DE GRATIF, PULA PARA A ROTINA DE GRATIF
        If pQual = crEnumHSSelectSet.cr1Gratificacao Then
            GoTo MoveGratificacao
        End If

MoveSalario:
        ' Each column follows the same pattern: a null becomes "" or 0 instead of raising a
        ' conversion error on assignment.
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataAlteracao").Value) = True Then
            mDataAlteracao = ""
        Else
            mDataAlteracao = mDset.Fields("DataAlteracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodMotivo").Value) = True Then
            mCodMotivo = ""
        Else
            mCodMotivo = mDset.Fields("CodMotivo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresaCargo").Value) = True Then
            mCodEmpresaCargo = ""
        Else
            mCodEmpresaCargo = mDset.Fields("CodEmpresaCargo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodCargo").Value) = True Then
            mCodCargo = ""
        Else
            mCodCargo = mDset.Fields("CodCargo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Denominacao").Value) = True Then
            mDenominacao = ""
        Else
            mDenominacao = mDset.Fields("Denominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ValorSalario").Value) = True Then
            mValorSalario = 0
        Else
            ' Non-null numeric values pass through oDll.CR_fFormataValor before being stored, here
            ' and for the other money and percentage columns.
            mValorSalario = oDll.CR_fFormataValor(mDset.Fields("ValorSalario").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("VariacaoPercentual").Value) = True Then
            mVariacaoPercentual = 0
        Else
            mVariacaoPercentual = oDll.CR_fFormataValor(mDset.Fields("VariacaoPercentual").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodGrupo").Value) = True Then
            mCodGrupo = ""
        Else
            mCodGrupo = mDset.Fields("CodGrupo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodClasse").Value) = True Then
            mCodClasse = ""
        Else
            mCodClasse = mDset.Fields("CodClasse").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodTabela").Value) = True Then
            mCodTabela = ""
        Else
            mCodTabela = mDset.Fields("CodTabela").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataVigencia").Value) = True Then
            mDataVigencia = ""
        Else
            mDataVigencia = mDset.Fields("DataVigencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroNivel").Value) = True Then
            mNroNivel = 0
        Else
            mNroNivel = mDset.Fields("NroNivel").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroRegistro").Value) = True Then
            mNroRegistro = 0
        Else
            mNroRegistro = mDset.Fields("NroRegistro").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroMatricula").Value) = True Then
            mNroMatricula = 0
        Else
            mNroMatricula = mDset.Fields("NroMatricula").Value
        End If

        ' The salary branch ends here without touching the gratification-only fields.
        mRetorno = 0

        Exit Sub

MoveGratificacao:
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataAlteracao").Value) = True Then
            mDataAlteracao = ""
        Else
            mDataAlteracao = mDset.Fields("DataAlteracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodMotivo").Value) = True Then
            mCodMotivo = ""
        Else
            mCodMotivo = mDset.Fields("CodMotivo").Value
        End If

        ' The gratification company column is stored in mCodEmpresaCargo, the same field that
        ' holds the salary row's CodEmpresaCargo.
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresaGratificacao").Value) = True Then
            mCodEmpresaCargo = ""
        Else
            mCodEmpresaCargo = mDset.Fields("CodEmpresaGratificacao").Value
        End If

        ' CodTabela and DataVigencia go to the Grat fields, so the salary table and vigencia
        ' loaded earlier stay in mCodTabela and mDataVigencia.
        If VB6VariantMethods.IsNull6(mDset.Fields("CodTabela").Value) = True Then
            mCodTabelaGrat = ""
        Else
            mCodTabelaGrat = mDset.Fields("CodTabela").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataVigencia").Value) = True Then
            mDataVigenciaGrat = ""
        Else
            mDataVigenciaGrat = mDset.Fields("DataVigencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodGratificacao").Value) = True Then
            mCodGratificacao = ""
        Else
            mCodGratificacao = mDset.Fields("CodGratificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Denominacao").Value) = True Then
            mDenominacao = ""
        Else
            mDenominacao = mDset.Fields("Denominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ValorGratificacao").Value) = True Then
            mValorGratificacao = 0
        Else
            mValorGratificacao = oDll.CR_fFormataValor(mDset.Fields("ValorGratificacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("VariacaoPercentual").Value) = True Then
            mVariacaoPercentual = 0
        Else
            mVariacaoPercentual = oDll.CR_fFormataValor(mDset.Fields("VariacaoPercentual").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroRegistro").Value) = True Then
            mNroRegistro = 0
        Else
            mNroRegistro = mDset.Fields("NroRegistro").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroMatricula").Value) = True Then
            mNroMatricula = 0
        Else
            mNroMatricula = mDset.Fields("NroMatricula").Value
        End If

        'Verifica se a coluna AtoDesignacao existe na tabela
        If (CR_f77ExisteColunaTabela("RGL_HISTORICO_GRATIFICACAO", "AtoDesignacao")) Then

            ' Read only when the column probe succeeds. This probe runs once for every row loaded,
            ' including each CR_LeProximo step.
            If VB6VariantMethods.IsNull6(mDset.Fields("AtoDesignacao").Value) = True Then
                mAtoDesignacao = ""
            Else
                mAtoDesignacao = mDset.Fields("AtoDesignacao").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("AtoDispensa").Value) = True Then
                mAtoDispensa = ""
            Else
                mAtoDispensa = mDset.Fields("AtoDispensa").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("AtoIncorporacao").Value) = True Then
                mAtoIncorporacao = ""
            Else
                mAtoIncorporacao = mDset.Fields("AtoIncorporacao").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("IncorporaFuncao").Value) = True Then
                mIncorporaFuncao = 0
            Else
                mIncorporaFuncao = mDset.Fields("IncorporaFuncao").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("DataIniFuncConf").Value) = True Then
                mDataIniFuncConf = ""
            Else
                mDataIniFuncConf = mDset.Fields("DataIniFuncConf").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("DataFimFuncConf").Value) = True Then
                mDataFimFuncConf = ""
            Else
                mDataFimFuncConf = mDset.Fields("DataFimFuncConf").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("DataIncorporacao").Value) = True Then
                mDataIncorporacao = ""
            Else
                mDataIncorporacao = mDset.Fields("DataIncorporacao").Value
            End If

            If VB6VariantMethods.IsNull6(mDset.Fields("ValorIncorporacao").Value) = True Then
                mValorIncorporacao = 0
            Else
                mValorIncorporacao = oDll.CR_fFormataValor(mDset.Fields("ValorIncorporacao").Value)
            End If

        End If

        mRetorno = 0
TrataFim:

        Exit Sub

TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

        Resume TrataFim

    End Sub

    ' Verifica se a coluna existe na tabela
    Private Function CR_f77ExisteColunaTabela(ByVal pTabela As String, ByVal pColuna As String) As Boolean
        ' Reports whether pColumn can be selected from pTabela: True when the SELECT runs, False
        ' on any error, including a missing table. No row is read, and the recordset is closed at
        ' once.
        Dim vSQL As String

        On Error GoTo TrataErro

        vSQL = "SELECT " & pColuna & " FROM " & pTabela
        ' The names are concatenated directly, so callers pass fixed table and column names. The
        ' query has no WHERE clause and is sent to gCnx without going through oSql.
        gCnx.Execute(vSQL, , 0).Close()

        CR_f77ExisteColunaTabela = True
TrataFim:

        Exit Function
TrataErro:

        CR_f77ExisteColunaTabela = False
        Resume TrataFim
    End Function

    ' SUB-ROTINAS INTERNAS
    Private Sub Class_Terminate_VB6()
        ' Closes the current recordset when the object is disposed. Any error, such as no set ever
        ' opened, is ignored.
        On Error Resume Next
        mDset.Close()
    End Sub

    Private Sub Class_Initialize_VB6()
        On Error Resume Next
        ' Inicializa as propriedades
        mClasseBD = -1
        mInicializado = False
        mModoHistorico = crEnumHSModoHistorico.cr0AlteracaoIndividual
        ' Enables visual styles for forms shown by this instance, such as the one shown by
        ' CR_PedeDadosHistorico. The VB6 support library is then initialised before any of its
        ' helpers are used.
        System.Windows.Forms.Application.EnableVisualStyles()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
    End Sub

#Region "SUPORTE PARA COMPATIBILIDADE VB6"
    Public Sub New()
        MyBase.New()
        ' The constructor only runs Class_Initialize_VB6. A new instance still needs CR_Inicializa
        ' before most methods will work.
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' GC.SuppressFinalize is called because all cleanup has been done by Dispose(True).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Cleanup is the same whether disposing is True or not. It closes only mDset and leaves
        ' gCnx and the helper objects alone, because they are shared outside this instance.
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
