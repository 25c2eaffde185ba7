' Stand-in for the VB6 migration runtime VBLibrary (not available here): the VB6-style form
' over Windows Forms, with VB6's Show, QueryUnload and Unload behaviour.
Public Class VB6Form
    Inherits Form

    Public Event QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
    Public Event Unload(ByRef Cancel As Short)

    Public ToolTip1 As New ToolTip
    Public Property ObjectIsInitializing As Boolean
    Public Property HelpContextID As Integer

    ' 0 (vbFormControlMenu) for a close from the window; Unload6 sets 1 (vbFormCode).
    Friend UnloadMode As Short

    Protected Overridable Sub InitializeComponents()
    End Sub

    Public Shadows WriteOnly Property BorderStyle As VBRUN.FormBorderStyleConstants
        Set(ByVal Value As VBRUN.FormBorderStyleConstants)
            If Value = VBRUN.FormBorderStyleConstants.FixedSingle Then FormBorderStyle = FormBorderStyle.FixedSingle
        End Set
    End Property

    Public WriteOnly Property MaxButton As Boolean
        Set(ByVal Value As Boolean)
            MaximizeBox = Value
        End Set
    End Property

    Public WriteOnly Property MinButton As Boolean
        Set(ByVal Value As Boolean)
            MinimizeBox = Value
        End Set
    End Property

    ' Modal 1 shows the form modally, as VB6's vbModal; once closed, the form is unloaded.
    Public Overloads Sub Show(ByVal Modal As Integer, ByVal OwnerForm As Object)
        If Modal = 1 Then
            ShowDialog(TryCast(OwnerForm, IWin32Window))
            Dispose()
        Else
            Show(TryCast(OwnerForm, IWin32Window))
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        Dim vCancel As Short = 0
        Dim vModo As Short = UnloadMode
        UnloadMode = 0
        RaiseEvent QueryUnload(vCancel, vModo)
        If vCancel = 0 Then RaiseEvent Unload(vCancel)
        e.Cancel = vCancel <> 0
        MyBase.OnFormClosing(e)
    End Sub
End Class
