Imports VB6 = VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDadosHistorico
    Inherits VB6.VB6Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDadosHistorico))
        Me.cmdDispensa = New VB6.VB6CommandButton()
        Me.Picture1 = New VB6.VB6PictureBox()
        Me.Label3 = New VB6.VB6Label()
        Me.Label5 = New VB6.VB6Label()
        Me.frHist = New VB6.VB6Frame()
        Me.cbMotivo = New VB6.VB6ComboBox()
        Me.txDataAlt = New VB6.VB6MaskEdBox()
        Me.Label4 = New VB6.VB6Label()
        Me.Label2 = New VB6.VB6Label()
        Me.cmdCancela = New VB6.VB6CommandButton()
        Me.cmdContinua = New VB6.VB6CommandButton()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.frHist.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDispensa
        '
        Me.cmdDispensa.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDispensa.Enabled = False
        Me.cmdDispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDispensa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDispensa.Location = New System.Drawing.Point(329, 152)
        Me.cmdDispensa.Name = "cmdDispensa"
        Me.cmdDispensa.Size = New System.Drawing.Size(76, 22)
        Me.cmdDispensa.TabIndex = 4
        Me.cmdDispensa.Text = "&Dispensa"
        ToolTip1.SetToolTip(Me.cmdDispensa, "Dispensa a geração do hitórico (opcional).")
        Me.cmdDispensa.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VB6.VB6BorderStyleConstants.FixedSingle
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(414, 53)
        Me.Picture1.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(172, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Dados para Histórico Salarial"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(28, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(218, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Alterações de Cargo, Salário e Gratificações."
        '
        'frHist
        '
        Me.frHist.BackColor = System.Drawing.SystemColors.Control
        Me.frHist.Controls.Add(Me.cbMotivo)
        Me.frHist.Controls.Add(Me.txDataAlt)
        Me.frHist.Controls.Add(Me.Label4)
        Me.frHist.Controls.Add(Me.Label2)
        Me.frHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frHist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frHist.Location = New System.Drawing.Point(8, 60)
        Me.frHist.Name = "frHist"
        Me.frHist.Size = New System.Drawing.Size(397, 81)
        Me.frHist.TabIndex = 5
        Me.frHist.TabStop = False
        Me.frHist.Text = "Motivo do reajuste para Histórico"
        '
        'cbMotivo
        '
        Me.cbMotivo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMotivo.Location = New System.Drawing.Point(100, 24)
        Me.cbMotivo.Name = "cbMotivo"
        Me.cbMotivo.Size = New System.Drawing.Size(285, 21)
        Me.cbMotivo.Style = VB6.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbMotivo.TabIndex = 0
        '
        'txDataAlt
        '
        Me.txDataAlt.ClipMode = VB6.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txDataAlt.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txDataAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDataAlt.HidePromptOnLeave = True
        Me.txDataAlt.Location = New System.Drawing.Point(100, 48)
        Me.txDataAlt.Mask = "##/##/####"
        Me.txDataAlt.Name = "txDataAlt"
        Me.txDataAlt.ResetOnPrompt = False
        Me.txDataAlt.ResetOnSpace = False
        Me.txDataAlt.Size = New System.Drawing.Size(77, 20)
        Me.txDataAlt.TabIndex = 1
        Me.txDataAlt.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(32, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Cód. Motivo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(3, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Data da Alteração"
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(250, 152)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(76, 22)
        Me.cmdCancela.TabIndex = 3
        Me.cmdCancela.Text = "Ca&ncela"
        ToolTip1.SetToolTip(Me.cmdCancela, "Cancela toda a operação.")
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdContinua
        '
        Me.cmdContinua.BackColor = System.Drawing.SystemColors.Control
        Me.cmdContinua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdContinua.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdContinua.Location = New System.Drawing.Point(171, 152)
        Me.cmdContinua.Name = "cmdContinua"
        Me.cmdContinua.Size = New System.Drawing.Size(76, 22)
        Me.cmdContinua.TabIndex = 2
        Me.cmdContinua.Text = "&Continua"
        ToolTip1.SetToolTip(Me.cmdContinua, "Segue a operação.")
        Me.cmdContinua.UseVisualStyleBackColor = False
        '
        'fDadosHistorico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BorderStyle = VB6.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(414, 189)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdDispensa)
        Me.Controls.Add(Me.frHist)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.cmdContinua)
        Me.HelpContextID = 403030
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(123, 110)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "fDadosHistorico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico Salarial"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frHist.ResumeLayout(False)
        Me.frHist.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdDispensa As VB6.VB6CommandButton
    Public WithEvents Picture1 As VB6.VB6PictureBox
    Public WithEvents Label5 As VB6.VB6Label
    Public WithEvents Label3 As VB6.VB6Label
    Public WithEvents frHist As VB6.VB6Frame
    Public WithEvents cbMotivo As VB6.VB6ComboBox
    Public WithEvents txDataAlt As VB6.VB6MaskEdBox
    Public WithEvents Label4 As VB6.VB6Label
    Public WithEvents Label2 As VB6.VB6Label
    Public WithEvents cmdCancela As VB6.VB6CommandButton
    Public WithEvents cmdContinua As VB6.VB6CommandButton
End Class
