Imports System.Reflection

' Answers the dialog and the message boxes as a user would, from a timer on the UI thread: each
' step waits until its form (a message box, or the form of that name) is the one in front. Once
' started, the timer goes on, so that it also closes a box that no step expects.
Module Usuario
    Private ReadOnly mPassos As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents mRelogio As New Timer With {.Interval = 50}
    Private mEspera As Integer
    ' Mono's count of Visible changes under way: a form is still in its Load while it is not 0.
    Private ReadOnly mMostrando As FieldInfo = GetType(Form).GetField("is_changing_visible_state", BindingFlags.NonPublic Or BindingFlags.Instance)

    Sub Quando(ByVal pForm As String, ByVal pAcao As Action(Of Form))
        mPassos.Enqueue(New KeyValuePair(Of String, Action(Of Form))(pForm, pAcao))
        mRelogio.Start()
    End Sub

    ' Reads the message box, keeps its text in Mensagens and clicks OK.
    Sub OK(ByVal pCaixa As Form)
        Mensagens.Add(pCaixa.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pCaixa))
        pCaixa.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ' Cancels the dialog, so that a skipped one (Retorno 2) does not stay behind for the next tests.
    Sub Cancela(ByVal pHist As CRHstSal80.CRHistoricoSalarial)
        Quando("fDadosHistorico", Sub(f) Clica(f, "cmdCancela"))
        pHist.CR_PedeDadosHistorico()
    End Sub

    Function Controle(Of T As Control)(ByVal pForm As Form, ByVal pNome As String) As T
        Return CType(pForm.Controls.Find(pNome, True)(0), T)
    End Function

    Sub Clica(ByVal pForm As Form, ByVal pBotao As String)
        Controle(Of Button)(pForm, pBotao).PerformClick()
    End Sub

    Private Sub mRelogio_Tick() Handles mRelogio.Tick
        Dim vFrente As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
        If mPassos.Count = 0 AndAlso vFrente Is Nothing Then
            mEspera = 0
        ElseIf mPassos.Count > 0 AndAlso vFrente IsNot Nothing AndAlso CInt(mMostrando.GetValue(vFrente)) = 0 AndAlso If(vFrente.GetType().Name = "MessageBoxForm", "msg", vFrente.Name) = mPassos.Peek().Key Then
            ' Run from the message loop, not inside Tick, so that the timer goes on in the boxes it opens.
            mEspera = 0
            vFrente.BeginInvoke(mPassos.Dequeue().Value, vFrente)
        ElseIf mEspera > 200 Then
            ' Ten seconds without the expected form, or with a form that no step expects: close them
            ' all rather than hang.
            mEspera = 0
            mPassos.Clear()
            For Each vForm As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                If vForm.GetType().Name = "MessageBoxForm" Then OK(vForm) Else vForm.Close()
            Next
        Else
            mEspera += 1
        End If
    End Sub
End Module
