Imports System.Configuration
Imports CRHstSal80

' The HR program's part: hands the component a connection, asks for the history data of a person,
' updates the person's cargo and salary, and lists the person's salary history.
Module Exemplo
    <STAThread>
    Sub Main(ByVal pArgs() As String)
        ' Fewer than three arguments prints the usage and ends before any connection is opened;
        ' pArgs(0) is the person code, pArgs(1) the cargo and pArgs(2) the salary.
        If pArgs.Length < 3 Then
            Console.WriteLine("uso: Exemplo CODPESSOA CARGO SALARIO")
            Return
        End If
        Dim vConexao As New ADODB.Connection
        vConexao.Open(ConfigurationManager.AppSettings("Conexao"))
        Dim vHist As New CRHistoricoSalarial
        vHist.CR_iBDConexao = vConexao
        vHist.CR_iBDClasse = 1
        ' The connection and the database class are set before CR_Inicializa, in the same order as
        ' the tests' Componente helper; a False return ends Main.
        If Not vHist.CR_Inicializa() Then Return

        vHist.CR_aCodPessoa = CInt(pArgs(0))
        Dim vRetorno As crEnumHSTipoRetorno = vHist.CR_PedeDadosHistorico()
        ' Only a cr0Continua answer updates cargo and salary; a cancel (1) or a skip (2) goes
        ' straight to the listing.
        If vRetorno = crEnumHSTipoRetorno.cr0Continua Then
            vHist.CR_aHSCodCargo = pArgs(1)
            ' CDbl reads the text in the current culture, so under a comma-decimal culture
            ' "1500,50" gives 1500.5.
            vHist.CR_aHSValorSalario = CDbl(pArgs(2))
            vHist.CR_AtualizaCargoSalario()
        End If

        vHist.CR_MontaSet(crEnumHSSelectSet.cr0CargoSalario, crEnumHSModoSet.cr1SetTotalData)
        ' CR_oRetorno 0 means there is a current record; each CR_LeProximo moves on until it turns
        ' nonzero.
        While vHist.CR_oRetorno = 0
            Console.WriteLine(Format(vHist.CR_aDataAlteracao, "dd/MM/yyyy") & "  motivo " & vHist.CR_aCodMotivo &
                              "  cargo " & vHist.CR_aHSCodCargo & "  salário " & Format(vHist.CR_aHSValorSalario, "N2") &
                              "  variação " & vHist.CR_aVariacaoPercentual & "%")
            vHist.CR_LeProximo(crEnumHSSelectSet.cr0CargoSalario)
        End While
        Console.WriteLine("CR_PedeDadosHistorico retornou " & vRetorno)
        vConexao.Close()
    End Sub
End Module
