<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeckLayout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeckLayout))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDeckVerification = New System.Windows.Forms.Label()
        Me.PB_Selected = New System.Windows.Forms.PictureBox()
        Me.imgSelectedLocation = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.imgDeckD4 = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.imgDeckD3 = New System.Windows.Forms.PictureBox()
        Me.imgDeckD2 = New System.Windows.Forms.PictureBox()
        Me.imgDeckD1 = New System.Windows.Forms.PictureBox()
        Me.imgDeckD5 = New System.Windows.Forms.PictureBox()
        Me.imgDeckD0 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC5 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB5 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC0 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB0 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA5 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA4 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB4 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC4 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA3 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB3 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC3 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA2 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB2 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC2 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA1 = New System.Windows.Forms.PictureBox()
        Me.imgDeckB1 = New System.Windows.Forms.PictureBox()
        Me.imgDeckC1 = New System.Windows.Forms.PictureBox()
        Me.imgDeckA0 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDeckLocation = New System.Windows.Forms.Label()
        Me.txtDeckLocationInfo = New System.Windows.Forms.TextBox()
        Me.lblConsumableName = New System.Windows.Forms.Label()
        Me.lblExplanation = New System.Windows.Forms.Label()
        Me.lblStepName = New System.Windows.Forms.Label()
        Me.lblApplicationName = New System.Windows.Forms.Label()
        CType(Me.PB_Selected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSelectedLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckD0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckC1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDeckA0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(61, 722)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 20)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "D"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(61, 618)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 20)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "C"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(61, 509)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 20)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "B"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(61, 408)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 20)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "A"
        '
        'lblDeckVerification
        '
        Me.lblDeckVerification.AutoSize = True
        Me.lblDeckVerification.BackColor = System.Drawing.Color.Transparent
        Me.lblDeckVerification.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeckVerification.ForeColor = System.Drawing.Color.White
        Me.lblDeckVerification.Location = New System.Drawing.Point(396, 22)
        Me.lblDeckVerification.Name = "lblDeckVerification"
        Me.lblDeckVerification.Size = New System.Drawing.Size(353, 40)
        Me.lblDeckVerification.TabIndex = 77
        Me.lblDeckVerification.Text = "Deck Layout Verification"
        Me.lblDeckVerification.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PB_Selected
        '
        Me.PB_Selected.BackColor = System.Drawing.Color.Brown
        Me.PB_Selected.Location = New System.Drawing.Point(662, 138)
        Me.PB_Selected.Name = "PB_Selected"
        Me.PB_Selected.Size = New System.Drawing.Size(166, 106)
        Me.PB_Selected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_Selected.TabIndex = 76
        Me.PB_Selected.TabStop = False
        Me.PB_Selected.Visible = False
        '
        'imgSelectedLocation
        '
        Me.imgSelectedLocation.BackColor = System.Drawing.Color.Transparent
        Me.imgSelectedLocation.InitialImage = Nothing
        Me.imgSelectedLocation.Location = New System.Drawing.Point(635, 74)
        Me.imgSelectedLocation.Name = "imgSelectedLocation"
        Me.imgSelectedLocation.Size = New System.Drawing.Size(442, 261)
        Me.imgSelectedLocation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgSelectedLocation.TabIndex = 72
        Me.imgSelectedLocation.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BackgroundImage = My.Resources.Resources.cancel_btn
        Me.cmdCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdCancel.Image = My.Resources.Resources.cancel_btn1
        Me.cmdCancel.Location = New System.Drawing.Point(606, 799)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 50)
        Me.cmdCancel.TabIndex = 71
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'imgDeckD4
        '
        Me.imgDeckD4.Location = New System.Drawing.Point(751, 686)
        Me.imgDeckD4.Name = "imgDeckD4"
        Me.imgDeckD4.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD4.TabIndex = 70
        Me.imgDeckD4.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.BackgroundImage = My.Resources.Resources.ok_btn
        Me.cmdOK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdOK.FlatAppearance.BorderSize = 0
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdOK.Image = My.Resources.Resources.ok_btn1
        Me.cmdOK.Location = New System.Drawing.Point(493, 799)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(89, 50)
        Me.cmdOK.TabIndex = 53
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgDeckD3
        '
        Me.imgDeckD3.Location = New System.Drawing.Point(585, 686)
        Me.imgDeckD3.Name = "imgDeckD3"
        Me.imgDeckD3.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD3.TabIndex = 69
        Me.imgDeckD3.TabStop = False
        '
        'imgDeckD2
        '
        Me.imgDeckD2.Location = New System.Drawing.Point(419, 686)
        Me.imgDeckD2.Name = "imgDeckD2"
        Me.imgDeckD2.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD2.TabIndex = 68
        Me.imgDeckD2.TabStop = False
        '
        'imgDeckD1
        '
        Me.imgDeckD1.Location = New System.Drawing.Point(253, 686)
        Me.imgDeckD1.Name = "imgDeckD1"
        Me.imgDeckD1.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD1.TabIndex = 67
        Me.imgDeckD1.TabStop = False
        '
        'imgDeckD5
        '
        Me.imgDeckD5.Location = New System.Drawing.Point(917, 686)
        Me.imgDeckD5.Name = "imgDeckD5"
        Me.imgDeckD5.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD5.TabIndex = 66
        Me.imgDeckD5.TabStop = False
        '
        'imgDeckD0
        '
        Me.imgDeckD0.Location = New System.Drawing.Point(87, 686)
        Me.imgDeckD0.Name = "imgDeckD0"
        Me.imgDeckD0.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckD0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckD0.TabIndex = 65
        Me.imgDeckD0.TabStop = False
        '
        'imgDeckC5
        '
        Me.imgDeckC5.Location = New System.Drawing.Point(917, 580)
        Me.imgDeckC5.Name = "imgDeckC5"
        Me.imgDeckC5.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC5.TabIndex = 64
        Me.imgDeckC5.TabStop = False
        '
        'imgDeckB5
        '
        Me.imgDeckB5.Location = New System.Drawing.Point(917, 474)
        Me.imgDeckB5.Name = "imgDeckB5"
        Me.imgDeckB5.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB5.TabIndex = 63
        Me.imgDeckB5.TabStop = False
        '
        'imgDeckC0
        '
        Me.imgDeckC0.Location = New System.Drawing.Point(87, 580)
        Me.imgDeckC0.Name = "imgDeckC0"
        Me.imgDeckC0.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC0.TabIndex = 62
        Me.imgDeckC0.TabStop = False
        '
        'imgDeckB0
        '
        Me.imgDeckB0.Location = New System.Drawing.Point(87, 474)
        Me.imgDeckB0.Name = "imgDeckB0"
        Me.imgDeckB0.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB0.TabIndex = 61
        Me.imgDeckB0.TabStop = False
        '
        'imgDeckA5
        '
        Me.imgDeckA5.Location = New System.Drawing.Point(917, 368)
        Me.imgDeckA5.Name = "imgDeckA5"
        Me.imgDeckA5.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA5.TabIndex = 60
        Me.imgDeckA5.TabStop = False
        '
        'imgDeckA4
        '
        Me.imgDeckA4.Location = New System.Drawing.Point(751, 368)
        Me.imgDeckA4.Name = "imgDeckA4"
        Me.imgDeckA4.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA4.TabIndex = 59
        Me.imgDeckA4.TabStop = False
        '
        'imgDeckB4
        '
        Me.imgDeckB4.Location = New System.Drawing.Point(751, 474)
        Me.imgDeckB4.Name = "imgDeckB4"
        Me.imgDeckB4.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB4.TabIndex = 58
        Me.imgDeckB4.TabStop = False
        '
        'imgDeckC4
        '
        Me.imgDeckC4.Location = New System.Drawing.Point(751, 580)
        Me.imgDeckC4.Name = "imgDeckC4"
        Me.imgDeckC4.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC4.TabIndex = 57
        Me.imgDeckC4.TabStop = False
        '
        'imgDeckA3
        '
        Me.imgDeckA3.Location = New System.Drawing.Point(585, 368)
        Me.imgDeckA3.Name = "imgDeckA3"
        Me.imgDeckA3.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA3.TabIndex = 56
        Me.imgDeckA3.TabStop = False
        '
        'imgDeckB3
        '
        Me.imgDeckB3.Location = New System.Drawing.Point(585, 474)
        Me.imgDeckB3.Name = "imgDeckB3"
        Me.imgDeckB3.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB3.TabIndex = 55
        Me.imgDeckB3.TabStop = False
        '
        'imgDeckC3
        '
        Me.imgDeckC3.Location = New System.Drawing.Point(585, 580)
        Me.imgDeckC3.Name = "imgDeckC3"
        Me.imgDeckC3.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC3.TabIndex = 54
        Me.imgDeckC3.TabStop = False
        '
        'imgDeckA2
        '
        Me.imgDeckA2.Location = New System.Drawing.Point(419, 368)
        Me.imgDeckA2.Name = "imgDeckA2"
        Me.imgDeckA2.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA2.TabIndex = 52
        Me.imgDeckA2.TabStop = False
        '
        'imgDeckB2
        '
        Me.imgDeckB2.Location = New System.Drawing.Point(419, 474)
        Me.imgDeckB2.Name = "imgDeckB2"
        Me.imgDeckB2.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB2.TabIndex = 51
        Me.imgDeckB2.TabStop = False
        '
        'imgDeckC2
        '
        Me.imgDeckC2.Location = New System.Drawing.Point(419, 580)
        Me.imgDeckC2.Name = "imgDeckC2"
        Me.imgDeckC2.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC2.TabIndex = 50
        Me.imgDeckC2.TabStop = False
        '
        'imgDeckA1
        '
        Me.imgDeckA1.Location = New System.Drawing.Point(253, 368)
        Me.imgDeckA1.Name = "imgDeckA1"
        Me.imgDeckA1.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA1.TabIndex = 49
        Me.imgDeckA1.TabStop = False
        '
        'imgDeckB1
        '
        Me.imgDeckB1.Location = New System.Drawing.Point(253, 474)
        Me.imgDeckB1.Name = "imgDeckB1"
        Me.imgDeckB1.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckB1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckB1.TabIndex = 48
        Me.imgDeckB1.TabStop = False
        '
        'imgDeckC1
        '
        Me.imgDeckC1.Location = New System.Drawing.Point(253, 580)
        Me.imgDeckC1.Name = "imgDeckC1"
        Me.imgDeckC1.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckC1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckC1.TabIndex = 47
        Me.imgDeckC1.TabStop = False
        '
        'imgDeckA0
        '
        Me.imgDeckA0.Location = New System.Drawing.Point(87, 368)
        Me.imgDeckA0.Name = "imgDeckA0"
        Me.imgDeckA0.Size = New System.Drawing.Size(160, 100)
        Me.imgDeckA0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDeckA0.TabIndex = 46
        Me.imgDeckA0.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(152, 341)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 20)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(321, 341)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 20)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(487, 341)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(18, 20)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(648, 341)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(18, 20)
        Me.Label8.TabIndex = 86
        Me.Label8.Text = "3"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(819, 341)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(18, 20)
        Me.Label9.TabIndex = 87
        Me.Label9.Text = "4"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(984, 341)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(18, 20)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = "5"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.lblDeckLocation)
        Me.Panel1.Controls.Add(Me.txtDeckLocationInfo)
        Me.Panel1.Controls.Add(Me.lblConsumableName)
        Me.Panel1.Controls.Add(Me.lblExplanation)
        Me.Panel1.Location = New System.Drawing.Point(76, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(526, 261)
        Me.Panel1.TabIndex = 89
        '
        'lblDeckLocation
        '
        Me.lblDeckLocation.AutoSize = True
        Me.lblDeckLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblDeckLocation.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeckLocation.ForeColor = System.Drawing.Color.White
        Me.lblDeckLocation.Location = New System.Drawing.Point(16, 33)
        Me.lblDeckLocation.Name = "lblDeckLocation"
        Me.lblDeckLocation.Size = New System.Drawing.Size(115, 21)
        Me.lblDeckLocation.TabIndex = 94
        Me.lblDeckLocation.Text = "Deck Position"
        Me.lblDeckLocation.Visible = False
        '
        'txtDeckLocationInfo
        '
        Me.txtDeckLocationInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeckLocationInfo.Location = New System.Drawing.Point(18, 64)
        Me.txtDeckLocationInfo.Multiline = True
        Me.txtDeckLocationInfo.Name = "txtDeckLocationInfo"
        Me.txtDeckLocationInfo.ReadOnly = True
        Me.txtDeckLocationInfo.Size = New System.Drawing.Size(494, 178)
        Me.txtDeckLocationInfo.TabIndex = 95
        Me.txtDeckLocationInfo.Visible = False
        '
        'lblConsumableName
        '
        Me.lblConsumableName.AutoSize = True
        Me.lblConsumableName.BackColor = System.Drawing.Color.Transparent
        Me.lblConsumableName.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsumableName.ForeColor = System.Drawing.Color.White
        Me.lblConsumableName.Location = New System.Drawing.Point(14, 7)
        Me.lblConsumableName.Name = "lblConsumableName"
        Me.lblConsumableName.Size = New System.Drawing.Size(179, 25)
        Me.lblConsumableName.TabIndex = 93
        Me.lblConsumableName.Text = "Consumable Name"
        Me.lblConsumableName.Visible = False
        '
        'lblExplanation
        '
        Me.lblExplanation.AutoSize = True
        Me.lblExplanation.BackColor = System.Drawing.Color.Transparent
        Me.lblExplanation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplanation.ForeColor = System.Drawing.Color.White
        Me.lblExplanation.Location = New System.Drawing.Point(19, 32)
        Me.lblExplanation.Name = "lblExplanation"
        Me.lblExplanation.Size = New System.Drawing.Size(103, 20)
        Me.lblExplanation.TabIndex = 96
        Me.lblExplanation.Text = "Explanation"
        '
        'lblStepName
        '
        Me.lblStepName.AutoSize = True
        Me.lblStepName.BackColor = System.Drawing.Color.Transparent
        Me.lblStepName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepName.ForeColor = System.Drawing.Color.White
        Me.lblStepName.Location = New System.Drawing.Point(630, 133)
        Me.lblStepName.Name = "lblStepName"
        Me.lblStepName.Size = New System.Drawing.Size(19, 26)
        Me.lblStepName.TabIndex = 91
        Me.lblStepName.Text = " "
        Me.lblStepName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblApplicationName
        '
        Me.lblApplicationName.AutoSize = True
        Me.lblApplicationName.BackColor = System.Drawing.Color.Transparent
        Me.lblApplicationName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApplicationName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplicationName.ForeColor = System.Drawing.Color.White
        Me.lblApplicationName.Location = New System.Drawing.Point(630, 100)
        Me.lblApplicationName.Name = "lblApplicationName"
        Me.lblApplicationName.Size = New System.Drawing.Size(19, 26)
        Me.lblApplicationName.TabIndex = 92
        Me.lblApplicationName.Text = " "
        Me.lblApplicationName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmDeckLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.NGS_Main_BG
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1139, 869)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblApplicationName)
        Me.Controls.Add(Me.lblStepName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDeckVerification)
        Me.Controls.Add(Me.PB_Selected)
        Me.Controls.Add(Me.imgSelectedLocation)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.imgDeckD4)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.imgDeckD3)
        Me.Controls.Add(Me.imgDeckD2)
        Me.Controls.Add(Me.imgDeckD1)
        Me.Controls.Add(Me.imgDeckD5)
        Me.Controls.Add(Me.imgDeckD0)
        Me.Controls.Add(Me.imgDeckC5)
        Me.Controls.Add(Me.imgDeckB5)
        Me.Controls.Add(Me.imgDeckC0)
        Me.Controls.Add(Me.imgDeckB0)
        Me.Controls.Add(Me.imgDeckA5)
        Me.Controls.Add(Me.imgDeckA4)
        Me.Controls.Add(Me.imgDeckB4)
        Me.Controls.Add(Me.imgDeckC4)
        Me.Controls.Add(Me.imgDeckA3)
        Me.Controls.Add(Me.imgDeckB3)
        Me.Controls.Add(Me.imgDeckC3)
        Me.Controls.Add(Me.imgDeckA2)
        Me.Controls.Add(Me.imgDeckB2)
        Me.Controls.Add(Me.imgDeckC2)
        Me.Controls.Add(Me.imgDeckA1)
        Me.Controls.Add(Me.imgDeckB1)
        Me.Controls.Add(Me.imgDeckC1)
        Me.Controls.Add(Me.imgDeckA0)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeckLayout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Deck Layout Verification"
        CType(Me.PB_Selected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSelectedLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckD0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckC1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDeckA0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDeckVerification As System.Windows.Forms.Label
    Friend WithEvents PB_Selected As System.Windows.Forms.PictureBox
    Friend WithEvents imgSelectedLocation As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents imgDeckD4 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents imgDeckD3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckD2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckD1 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckD5 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckD0 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC5 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB5 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC0 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB0 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA5 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA4 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB4 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC4 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA1 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckB1 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckC1 As System.Windows.Forms.PictureBox
    Friend WithEvents imgDeckA0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblExplanation As System.Windows.Forms.Label
    Friend WithEvents lblDeckLocation As System.Windows.Forms.Label
    Friend WithEvents txtDeckLocationInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblConsumableName As System.Windows.Forms.Label
    Friend WithEvents lblStepName As System.Windows.Forms.Label
    Friend WithEvents lblApplicationName As System.Windows.Forms.Label
End Class
