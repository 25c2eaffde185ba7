' Stand-in for the VB6 migration runtime VBLibrary (not available here): the VB6-style controls
' and the enums the designer sets, over Windows Forms.
Public Enum VB6BorderStyleConstants
    FixedSingle = 1
End Enum

Public Enum VB6BackStyleConstants
    Transparent = 0
End Enum

Namespace VBRUN
    Public Enum ComboBoxConstants
        vbComboDropdownList = 2
    End Enum

    Public Enum FormBorderStyleConstants
        FixedSingle = 1
    End Enum
End Namespace

Namespace MSMask
    Public Enum ClipModeConstants
        mskExcludeLiterals = 1
    End Enum
End Namespace

Public Class VB6CommandButton
    Inherits Button
End Class

Public Class VB6Frame
    Inherits GroupBox
End Class

Public Class VB6Label
    Inherits Label

    Public WriteOnly Property BackStyle As VB6BackStyleConstants
        Set(ByVal Value As VB6BackStyleConstants)
            ' Only Transparent is acted on; an opaque value is ignored here, unlike VB6, where an
            ' opaque BackStyle paints the BackColor.
            If Value = VB6BackStyleConstants.Transparent Then BackColor = Color.Transparent
        End Set
    End Property
End Class

Public Class VB6PictureBox
    Inherits PictureBox

    Public Shadows WriteOnly Property BorderStyle As VB6BorderStyleConstants
        Set(ByVal Value As VB6BorderStyleConstants)
            If Value = VB6BorderStyleConstants.FixedSingle Then MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Set
    End Property
End Class

Public Class VB6ComboBox
    Inherits ComboBox

    ' As in VB6, Click fires whenever the selection changes, from the user or from ListIndex.
    Public Shadows Event Click As EventHandler

    Public WriteOnly Property Style As VBRUN.ComboBoxConstants
        Set(ByVal Value As VBRUN.ComboBoxConstants)
            If Value = VBRUN.ComboBoxConstants.vbComboDropdownList Then DropDownStyle = ComboBoxStyle.DropDownList
        End Set
    End Property

    Public ReadOnly Property ListCount As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Property ListIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            SelectedIndex = Value
        End Set
    End Property

    Public Sub AddItem(ByVal Item As String, ByVal Index As Integer)
        ' Index is required here, unlike VB6's optional index; a negative value appends the item.
        If Index < 0 Then Items.Add(Item) Else Items.Insert(Index, Item)
    End Sub

    Public Sub Clear()
        Items.Clear()
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent Click(Me, e)
    End Sub
End Class

Public Class VB6MaskEdBox
    Inherits MaskedTextBox

    Public WriteOnly Property ClipMode As MSMask.ClipModeConstants
        Set(ByVal Value As MSMask.ClipModeConstants)
            If Value = MSMask.ClipModeConstants.mskExcludeLiterals Then CutCopyMaskFormat = MaskFormat.ExcludePromptAndLiterals
        End Set
    End Property

    ' The text as the mask shows it, literals included and unfilled positions as spaces.
    Public ReadOnly Property FormattedText As String
        Get
            Return MaskedTextProvider.ToString(False, True)
        End Get
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub
End Class
