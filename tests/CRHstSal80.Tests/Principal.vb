Imports System.Configuration
Imports System.Reflection
Imports CRHstSal80

' Runs every public method of the test modules and ends with "N passed, N failed". TestesInicializa
' comes first: its first tests need a process where no component has been initialized yet.
Module Principal
    Public gConexao As New ADODB.Connection
    Public Mensagens As New List(Of String)

    <STAThread>
    Function Main() As Integer
        Dim vPassou As Integer = 0, vFalhou As Integer = 0
        gConexao.Open(ConfigurationManager.AppSettings("Conexao"))
        For Each vTipo As Type In {GetType(TestesInicializa), GetType(TestesDialogo), GetType(TestesDados)}
            For Each vTeste As MethodInfo In vTipo.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                Mensagens.Clear()
                Try
                    vTeste.Invoke(Nothing, Nothing)
                    vPassou += 1
                    Console.WriteLine("ok     " & vTeste.Name)
                Catch ex As TargetInvocationException
                    vFalhou += 1
                    Console.WriteLine("FALHOU " & vTeste.Name & ": " & ex.InnerException.Message & " " & String.Join(" / ", Mensagens))
                End Try
            Next
        Next
        Console.WriteLine(vPassou & " passed, " & vFalhou & " failed")
        Return If(vFalhou = 0, 0, 1)
    End Function

    Sub Confere(ByVal pEsperado As Object, ByVal pObtido As Object, ByVal pQue As String)
        If Not Object.Equals(pEsperado, pObtido) AndAlso Not (pEsperado = pObtido) Then
            Throw New Exception(pQue & ": esperado <" & CStr(pEsperado) & ">, obtido <" & CStr(pObtido) & ">")
        End If
    End Sub

    Sub Sql(ByVal pSQL As String)
        gConexao.Execute(pSQL)
    End Sub

    ' The column v of the first row, Nothing when there is none.
    Function Valor(ByVal pSQL As String) As Object
        Dim vRs As ADODB.Recordset = gConexao.Execute(pSQL)
        Return If(vRs.EOF, Nothing, vRs("v").Value)
    End Function

    ' A component as the HR program prepares it: connection, class, CR_Inicializa.
    Function Componente() As CRHistoricoSalarial
        Dim vHist As New CRHistoricoSalarial
        vHist.CR_iBDConexao = gConexao
        vHist.CR_iBDClasse = 1
        Confere(True, vHist.CR_Inicializa(), "CR_Inicializa")
        Return vHist
    End Function
End Module
