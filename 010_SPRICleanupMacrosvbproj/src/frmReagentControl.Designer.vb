<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReagentControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.LblReagentName = New System.Windows.Forms.Label
        Me.Btn8 = New System.Windows.Forms.Button
        Me.Btn7 = New System.Windows.Forms.Button
        Me.Btn6 = New System.Windows.Forms.Button
        Me.Btn5 = New System.Windows.Forms.Button
        Me.Btn2 = New System.Windows.Forms.Button
        Me.Btn3 = New System.Windows.Forms.Button
        Me.Btn4 = New System.Windows.Forms.Button
        Me.Btn1 = New System.Windows.Forms.Button
        Me.LblColNumber = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LblReagentName
        '
        Me.LblReagentName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblReagentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReagentName.Location = New System.Drawing.Point(15, 2)
        Me.LblReagentName.Name = "LblReagentName"
        Me.LblReagentName.Size = New System.Drawing.Size(13, 114)
        Me.LblReagentName.TabIndex = 98
        Me.LblReagentName.Text = "Reagent1"
        '
        'Btn8
        '
        Me.Btn8.BackColor = System.Drawing.Color.Orange
        Me.Btn8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn8.Location = New System.Drawing.Point(3, 380)
        Me.Btn8.Name = "Btn8"
        Me.Btn8.Size = New System.Drawing.Size(36, 28)
        Me.Btn8.TabIndex = 105
        Me.Btn8.Tag = "8"
        Me.Btn8.UseVisualStyleBackColor = False
        '
        'Btn7
        '
        Me.Btn7.BackColor = System.Drawing.Color.Orange
        Me.Btn7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn7.Location = New System.Drawing.Point(3, 346)
        Me.Btn7.Name = "Btn7"
        Me.Btn7.Size = New System.Drawing.Size(36, 28)
        Me.Btn7.TabIndex = 104
        Me.Btn7.Tag = "7"
        Me.Btn7.UseVisualStyleBackColor = False
        '
        'Btn6
        '
        Me.Btn6.BackColor = System.Drawing.Color.Orange
        Me.Btn6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn6.Location = New System.Drawing.Point(3, 312)
        Me.Btn6.Name = "Btn6"
        Me.Btn6.Size = New System.Drawing.Size(36, 28)
        Me.Btn6.TabIndex = 103
        Me.Btn6.Tag = "6"
        Me.Btn6.UseVisualStyleBackColor = False
        '
        'Btn5
        '
        Me.Btn5.BackColor = System.Drawing.Color.Orange
        Me.Btn5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn5.Location = New System.Drawing.Point(3, 278)
        Me.Btn5.Name = "Btn5"
        Me.Btn5.Size = New System.Drawing.Size(36, 28)
        Me.Btn5.TabIndex = 102
        Me.Btn5.Tag = "5"
        Me.Btn5.UseVisualStyleBackColor = False
        '
        'Btn2
        '
        Me.Btn2.BackColor = System.Drawing.Color.Orange
        Me.Btn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn2.Location = New System.Drawing.Point(3, 176)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(36, 28)
        Me.Btn2.TabIndex = 101
        Me.Btn2.Tag = "2"
        Me.Btn2.UseVisualStyleBackColor = False
        '
        'Btn3
        '
        Me.Btn3.BackColor = System.Drawing.Color.Orange
        Me.Btn3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn3.Location = New System.Drawing.Point(3, 210)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(36, 28)
        Me.Btn3.TabIndex = 100
        Me.Btn3.Tag = "3"
        Me.Btn3.UseVisualStyleBackColor = False
        '
        'Btn4
        '
        Me.Btn4.BackColor = System.Drawing.Color.Orange
        Me.Btn4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn4.Location = New System.Drawing.Point(3, 244)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(36, 28)
        Me.Btn4.TabIndex = 99
        Me.Btn4.Tag = "4"
        Me.Btn4.UseVisualStyleBackColor = False
        '
        'Btn1
        '
        Me.Btn1.BackColor = System.Drawing.Color.Orange
        Me.Btn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn1.Location = New System.Drawing.Point(3, 142)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(36, 28)
        Me.Btn1.TabIndex = 97
        Me.Btn1.Tag = "1"
        Me.Btn1.UseVisualStyleBackColor = False
        '
        'LblColNumber
        '
        Me.LblColNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblColNumber.Location = New System.Drawing.Point(3, 116)
        Me.LblColNumber.Name = "LblColNumber"
        Me.LblColNumber.Size = New System.Drawing.Size(36, 23)
        Me.LblColNumber.TabIndex = 107
        Me.LblColNumber.Text = "1"
        Me.LblColNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmReagentControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblColNumber)
        Me.Controls.Add(Me.LblReagentName)
        Me.Controls.Add(Me.Btn8)
        Me.Controls.Add(Me.Btn7)
        Me.Controls.Add(Me.Btn6)
        Me.Controls.Add(Me.Btn5)
        Me.Controls.Add(Me.Btn2)
        Me.Controls.Add(Me.Btn3)
        Me.Controls.Add(Me.Btn4)
        Me.Controls.Add(Me.Btn1)
        Me.Name = "frmReagentControl"
        Me.Size = New System.Drawing.Size(42, 411)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblReagentName As System.Windows.Forms.Label
    Friend WithEvents Btn8 As System.Windows.Forms.Button
    Friend WithEvents Btn7 As System.Windows.Forms.Button
    Friend WithEvents Btn6 As System.Windows.Forms.Button
    Friend WithEvents Btn5 As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents LblColNumber As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
