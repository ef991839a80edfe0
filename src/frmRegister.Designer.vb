<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.lblMachineCode = New System.Windows.Forms.Label()
        Me.txtOrderID = New System.Windows.Forms.TextBox()
        Me.lblRegisterCode = New System.Windows.Forms.Label()
        Me.txtRegisterCode = New System.Windows.Forms.TextBox()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.lblRegisterState = New System.Windows.Forms.Label()
        Me.lblRegistState = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMachineCode
        '
        Me.lblMachineCode.AutoSize = True
        Me.lblMachineCode.Location = New System.Drawing.Point(14, 13)
        Me.lblMachineCode.Name = "lblMachineCode"
        Me.lblMachineCode.Size = New System.Drawing.Size(29, 13)
        Me.lblMachineCode.TabIndex = 0
        Me.lblMachineCode.Text = "Code:"
        '
        'txtOrderID
        '
        Me.txtOrderID.Location = New System.Drawing.Point(48, 10)
        Me.txtOrderID.Name = "txtOrderID"
        Me.txtOrderID.ReadOnly = True
        Me.txtOrderID.Size = New System.Drawing.Size(124, 20)
        Me.txtOrderID.TabIndex = 1
        '
        'lblRegisterCode
        '
        Me.lblRegisterCode.AutoSize = True
        Me.lblRegisterCode.Location = New System.Drawing.Point(0, 41)
        Me.lblRegisterCode.Name = "lblRegisterCode"
        Me.lblRegisterCode.Size = New System.Drawing.Size(41, 13)
        Me.lblRegisterCode.TabIndex = 2
        Me.lblRegisterCode.Text = "SN Code:"
        '
        'txtRegisterCode
        '
        Me.txtRegisterCode.Location = New System.Drawing.Point(48, 38)
        Me.txtRegisterCode.Name = "txtRegisterCode"
        Me.txtRegisterCode.Size = New System.Drawing.Size(124, 20)
        Me.txtRegisterCode.TabIndex = 3
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(48, 65)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(124, 23)
        Me.btnRegister.TabIndex = 4
        Me.btnRegister.Text = "Register"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'lblRegisterState
        '
        Me.lblRegisterState.AutoSize = True
        Me.lblRegisterState.Location = New System.Drawing.Point(2, 98)
        Me.lblRegisterState.Name = "lblRegisterState"
        Me.lblRegisterState.Size = New System.Drawing.Size(40, 13)
        Me.lblRegisterState.TabIndex = 5
        Me.lblRegisterState.Text = "Status:"
        '
        'lblRegistState
        '
        Me.lblRegistState.AutoSize = True
        Me.lblRegistState.Location = New System.Drawing.Point(48, 98)
        Me.lblRegistState.Name = "lblRegistState"
        Me.lblRegistState.Size = New System.Drawing.Size(55, 13)
        Me.lblRegistState.TabIndex = 6
        Me.lblRegistState.Text = "Unregister"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(93, 120)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(79, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(79, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Copy"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(184, 155)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblRegistState)
        Me.Controls.Add(Me.lblRegisterState)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.txtRegisterCode)
        Me.Controls.Add(Me.lblRegisterCode)
        Me.Controls.Add(Me.txtOrderID)
        Me.Controls.Add(Me.lblMachineCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMachineCode As System.Windows.Forms.Label
    Friend WithEvents txtOrderID As System.Windows.Forms.TextBox
    Friend WithEvents lblRegisterCode As System.Windows.Forms.Label
    Friend WithEvents txtRegisterCode As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents lblRegisterState As System.Windows.Forms.Label
    Friend WithEvents lblRegistState As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
