' Shows a dialog where the user picks a salary-history motive and, in individual-change mode, a
' date. Form_Load fills the combo, sets up the date field and sets the dispensa button from
' H_DADOS. Selecting a motive stores its code in sCodMotivo. Continue validates the input and
' writes the result into H_DADOS. The caller reads H_DADOS.Retorno after the form unloads to learn
' whether the user continued, cancelled or dispensed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Friend Class fDadosHistorico
    Inherits VB6.VB6Form

    ''' <summary>
    ''' An empty value means no real motive is selected, and cmdContinua_Click rejects it.
    ''' </summary>
    Dim sCodMotivo As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cbMotivo_Click() Handles cbMotivo.Click

        If cbMotivo.ListCount = 0 Then
            sCodMotivo = ""
            Exit Sub
        End If
        If cbMotivo.ListIndex = -1 Then
            sCodMotivo = ""
            Exit Sub
        End If

        ' Index 0 is the placeholder item, so selecting it clears the code.
        If cbMotivo.ListIndex = 0 Then
            sCodMotivo = ""
            Exit Sub
        End If

        ' For "12-Promocao", InStr gives 3 and Left takes 2 characters, so the code is "12".
        sCodMotivo = Trim(VB.Left(cbMotivo.Text, InStr(cbMotivo.Text, "-") - 1))

    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        H_DADOS.Retorno = crEnumHSTipoRetorno.cr1Cancela
        Unload6(Me)
    End Sub

    Private Sub cmdContinua_Click() Handles cmdContinua.Click

        On Error GoTo Trata_Erro

        ' Retorno is set to cancel first, so every early exit after a failed check leaves the
        ' caller with cancel.
        H_DADOS.Retorno = crEnumHSTipoRetorno.cr1Cancela

        If Len6(sCodMotivo) = 0 Then
            Call oErro.CR_ExibeErros(184, "", vbCritical + vbOKOnly, "Crítica", 1)
            Exit Sub
        Else
            H_DADOS.CodMotivo = sCodMotivo
        End If
        ' The date is checked only when the field is enabled, which happens in individual mode.
        ' Otherwise DataHistorico keeps the value the caller supplied.
        If txDataAlt.Enabled = True Then
            If Not IsDate6(txDataAlt.FormattedText) Then
                Call oErro.CR_ExibeErros(22, "", vbCritical + vbOKOnly, "Crítica", 1)
                txDataAlt.SetFocus()
                Exit Sub
            End If
            If (H_DADOS.ModoHistorico = crEnumHSModoHistorico.cr0AlteracaoIndividual) And IsDate6(H_DADOS.DataLimite) Then
                ' A negative day count means the entered date is before DataLimite. For example, a
                ' limit of 10/05 and an entry of 01/05 gives -9, and the entry is refused.
                If DateDiff6("d", H_DADOS.DataLimite, txDataAlt.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    Call oErro.CR_ExibeErros(474, "", vbCritical + vbOKOnly, "Crítica", 1)
                    txDataAlt.SetFocus()
                    Exit Sub
                Else
                    H_DADOS.DataHistorico = txDataAlt.FormattedText
                End If
            Else
                H_DADOS.DataHistorico = txDataAlt.FormattedText
            End If
        End If
        H_DADOS.Retorno = crEnumHSTipoRetorno.cr0Continua
        Unload6(Me)
Sair:
        Exit Sub
Trata_Erro:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Histórico Salarial", 0)
        ' After an unexpected error, Continue is disabled, which leaves only Cancel or Dispensa.
        cmdContinua.Enabled = False
        Resume Sair

    End Sub

    Private Sub cmdDispensa_Click() Handles cmdDispensa.Click
        H_DADOS.Retorno = crEnumHSTipoRetorno.cr2Dispensa
        Unload6(Me)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        On Error Resume Next

        Me.Top = ((VisualBasic6_Support.Screen6.Height - Me.Height) / 2)
        Me.Left = ((VisualBasic6_Support.Screen6.Width - Me.Width) / 2)

        If H_DADOS.ModoHistorico = crEnumHSModoHistorico.cr0AlteracaoIndividual Then
            txDataAlt.Enabled = True
            ' The default date is the first day of the current month, with the month padded to two
            ' digits.
            txDataAlt.Text = Format6("01" & "/" & Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), Nothing, 0, 0)
        Else
            txDataAlt.Enabled = False
            txDataAlt.Text = Format6(H_DADOS.DataHistorico, "dd/mm/yyyy", 0, 0)
        End If

        If H_DADOS.Dispensavel Then
            cmdDispensa.Enabled = True
        Else
            cmdDispensa.Enabled = False
        End If

        Call sCarregaMotivos(cbMotivo)

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        ' UnloadMode 1 is an unload started from code, as the Unload6 calls in the buttons do, so
        ' the Retorno they set is kept. Any other close, such as the window close box, becomes
        ' cancel.
        If UnloadMode <> 1 Then
            H_DADOS.Retorno = crEnumHSTipoRetorno.cr1Cancela
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
    End Sub

End Class
