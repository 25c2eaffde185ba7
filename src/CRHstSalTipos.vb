' The structure behind H_DADOS and the enumerations of the component's members.
Public Structure TD_DadosHistorico
    Dim Retorno As Short
    Dim CodMotivo As String
    Dim DataHistorico As Object
    Dim DataLimite As Object
    Dim Dispensavel As Boolean
    Dim ModoHistorico As Short
End Structure

Public Enum crEnumHSModoHistorico
    cr0AlteracaoIndividual = 0
End Enum

' What the dialog returns: 0 continue, 1 cancel, 2 skipped.
Public Enum crEnumHSTipoRetorno
    cr0Continua = 0
    cr1Cancela = 1
    cr2Dispensa = 2
End Enum

Public Enum crEnumHSSelectSet
    cr0CargoSalario = 0
    cr1Gratificacao = 1
End Enum

' Any other value orders the set by salary.
Public Enum crEnumHSModoSet
    cr1SetIndividual = 1
    cr1SetTotalData = 2
End Enum

Public Enum crEnumHSModoSalva
    cr1SalvaInclusao = 1
End Enum

Public Enum crEnumHSModoAlteracao
    crIncluirGratificacao
End Enum
