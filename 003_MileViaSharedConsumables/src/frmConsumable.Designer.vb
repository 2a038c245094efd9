#Region "Imports"

Imports System
Imports System.ComponentModel
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsumable
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        IsInitializing = True
		'This call is required by the Windows Form Designer.
        InitializeComponent()
        IsInitializing = False
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _txtDimensions_13 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_12 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_11 As System.Windows.Forms.TextBox
    Public WithEvents chkDestination As System.Windows.Forms.CheckBox
    Public WithEvents chkSource As System.Windows.Forms.CheckBox
    Public WithEvents TxtChangeComment As System.Windows.Forms.TextBox
    Public WithEvents imglstBottomContour As System.Windows.Forms.ImageList
    Public WithEvents _txtDimensions_8 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_6 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_5 As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents chkReadOnly As System.Windows.Forms.CheckBox
    Public WithEvents _txtDimensions_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_0 As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents txtPartNumber As System.Windows.Forms.TextBox
    Public WithEvents txtDescription As System.Windows.Forms.TextBox
    Public WithEvents cboManufacturer As System.Windows.Forms.ComboBox
    Public WithEvents cboBottomShape As System.Windows.Forms.ComboBox
    Public WithEvents cboWellsShape As System.Windows.Forms.ComboBox
    Public WithEvents cboDensity As System.Windows.Forms.ComboBox
    Public WithEvents cboCategory As System.Windows.Forms.ComboBox
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents imglstWellShape As System.Windows.Forms.ImageList
    Public WithEvents _Label_25 As System.Windows.Forms.Label
    Public WithEvents _Label_24 As System.Windows.Forms.Label
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents _FrameReservoir_0 As System.Windows.Forms.GroupBox
    Public WithEvents imgWellsShape As System.Windows.Forms.PictureBox
    Public WithEvents lblColumnPitch As System.Windows.Forms.Label
    Public WithEvents _Label_15 As System.Windows.Forms.Label
    Public WithEvents lblRowPitch As System.Windows.Forms.Label
    Public WithEvents _Label_14 As System.Windows.Forms.Label
    Public WithEvents _Label_12 As System.Windows.Forms.Label
    Public WithEvents _Label_13 As System.Windows.Forms.Label
    Public WithEvents _Frame_0 As System.Windows.Forms.GroupBox
    Public WithEvents _txtDimensions_10 As System.Windows.Forms.TextBox
    Public WithEvents _txtDimensions_9 As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _Label_17 As System.Windows.Forms.Label
    Public WithEvents lblReservoirVolume As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _Label_16 As System.Windows.Forms.Label
    Public WithEvents lblReservoirdVdHFactor As System.Windows.Forms.Label
    Public WithEvents _FrameReservoir_1 As System.Windows.Forms.GroupBox
    Public WithEvents _txtDimensions_7 As System.Windows.Forms.TextBox
    Public WithEvents lbldVdHFactor As System.Windows.Forms.Label
    Public WithEvents _Label_21 As System.Windows.Forms.Label
    Public WithEvents lblHeight As System.Windows.Forms.Label
    Public WithEvents imgBottomShape As System.Windows.Forms.PictureBox
    Public WithEvents lblWellVolume As System.Windows.Forms.Label
    Public WithEvents _Label_18 As System.Windows.Forms.Label
    Public WithEvents lblDiameter As System.Windows.Forms.Label
    Public WithEvents _Frame_1 As System.Windows.Forms.GroupBox
    Public WithEvents _Label_27 As System.Windows.Forms.Label
    Public WithEvents _Label_26 As System.Windows.Forms.Label
    Public WithEvents _Label_23 As System.Windows.Forms.Label
    Public WithEvents _Label_22 As System.Windows.Forms.Label
    Public WithEvents imgConsumable As System.Windows.Forms.PictureBox
    Public WithEvents _Label_20 As System.Windows.Forms.Label
    Public WithEvents _Label_19 As System.Windows.Forms.Label
    Public WithEvents lblUID As System.Windows.Forms.Label
    Public WithEvents _Label_11 As System.Windows.Forms.Label
    Public WithEvents _Label_10 As System.Windows.Forms.Label
    Public WithEvents _Label_9 As System.Windows.Forms.Label
    Public WithEvents _Label_8 As System.Windows.Forms.Label
    Public WithEvents _Label_7 As System.Windows.Forms.Label
    Public WithEvents _Label_1 As System.Windows.Forms.Label
    Public WithEvents _Label_5 As System.Windows.Forms.Label
    Public WithEvents _Label_4 As System.Windows.Forms.Label
    Public WithEvents _Label_3 As System.Windows.Forms.Label
    Public WithEvents _Label_6 As System.Windows.Forms.Label
    Public WithEvents _Label_2 As System.Windows.Forms.Label
    Public WithEvents _Label_0 As System.Windows.Forms.Label
    Public WithEvents Frame As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents FrameReservoir As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents Label As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents txtDimensions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsumable))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._txtDimensions_13 = New System.Windows.Forms.TextBox
        Me._txtDimensions_12 = New System.Windows.Forms.TextBox
        Me._txtDimensions_11 = New System.Windows.Forms.TextBox
        Me.chkDestination = New System.Windows.Forms.CheckBox
        Me.chkSource = New System.Windows.Forms.CheckBox
        Me.TxtChangeComment = New System.Windows.Forms.TextBox
        Me.imglstBottomContour = New System.Windows.Forms.ImageList(Me.components)
        Me._txtDimensions_8 = New System.Windows.Forms.TextBox
        Me._txtDimensions_6 = New System.Windows.Forms.TextBox
        Me._txtDimensions_5 = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.chkReadOnly = New System.Windows.Forms.CheckBox
        Me._txtDimensions_4 = New System.Windows.Forms.TextBox
        Me._txtDimensions_3 = New System.Windows.Forms.TextBox
        Me._txtDimensions_2 = New System.Windows.Forms.TextBox
        Me._txtDimensions_1 = New System.Windows.Forms.TextBox
        Me._txtDimensions_0 = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtPartNumber = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.cboManufacturer = New System.Windows.Forms.ComboBox
        Me.cboBottomShape = New System.Windows.Forms.ComboBox
        Me.cboWellsShape = New System.Windows.Forms.ComboBox
        Me.cboDensity = New System.Windows.Forms.ComboBox
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me._FrameReservoir_0 = New System.Windows.Forms.GroupBox
        Me._Label_25 = New System.Windows.Forms.Label
        Me._Label_24 = New System.Windows.Forms.Label
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.imglstWellShape = New System.Windows.Forms.ImageList(Me.components)
        Me._Frame_0 = New System.Windows.Forms.GroupBox
        Me.imgWellsShape = New System.Windows.Forms.PictureBox
        Me.lblColumnPitch = New System.Windows.Forms.Label
        Me._Label_15 = New System.Windows.Forms.Label
        Me.lblRowPitch = New System.Windows.Forms.Label
        Me._Label_14 = New System.Windows.Forms.Label
        Me._Label_12 = New System.Windows.Forms.Label
        Me._Label_13 = New System.Windows.Forms.Label
        Me._FrameReservoir_1 = New System.Windows.Forms.GroupBox
        Me._txtDimensions_10 = New System.Windows.Forms.TextBox
        Me._txtDimensions_9 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me._Label_17 = New System.Windows.Forms.Label
        Me.lblReservoirVolume = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me._Label_16 = New System.Windows.Forms.Label
        Me.lblReservoirdVdHFactor = New System.Windows.Forms.Label
        Me._Frame_1 = New System.Windows.Forms.GroupBox
        Me._txtDimensions_7 = New System.Windows.Forms.TextBox
        Me.lbldVdHFactor = New System.Windows.Forms.Label
        Me._Label_21 = New System.Windows.Forms.Label
        Me.lblHeight = New System.Windows.Forms.Label
        Me.imgBottomShape = New System.Windows.Forms.PictureBox
        Me.lblWellVolume = New System.Windows.Forms.Label
        Me._Label_18 = New System.Windows.Forms.Label
        Me.lblDiameter = New System.Windows.Forms.Label
        Me._Label_27 = New System.Windows.Forms.Label
        Me._Label_26 = New System.Windows.Forms.Label
        Me._Label_23 = New System.Windows.Forms.Label
        Me._Label_22 = New System.Windows.Forms.Label
        Me.imgConsumable = New System.Windows.Forms.PictureBox
        Me._Label_20 = New System.Windows.Forms.Label
        Me._Label_19 = New System.Windows.Forms.Label
        Me.lblUID = New System.Windows.Forms.Label
        Me._Label_11 = New System.Windows.Forms.Label
        Me._Label_10 = New System.Windows.Forms.Label
        Me._Label_9 = New System.Windows.Forms.Label
        Me._Label_8 = New System.Windows.Forms.Label
        Me._Label_7 = New System.Windows.Forms.Label
        Me._Label_1 = New System.Windows.Forms.Label
        Me._Label_5 = New System.Windows.Forms.Label
        Me._Label_4 = New System.Windows.Forms.Label
        Me._Label_3 = New System.Windows.Forms.Label
        Me._Label_6 = New System.Windows.Forms.Label
        Me._Label_2 = New System.Windows.Forms.Label
        Me._Label_0 = New System.Windows.Forms.Label
        Me.Frame = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.FrameReservoir = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Label = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtDimensions = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me._FrameReservoir_0.SuspendLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame_0.SuspendLayout()
        CType(Me.imgWellsShape, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._FrameReservoir_1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame_1.SuspendLayout()
        CType(Me.imgBottomShape, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgConsumable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrameReservoir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDimensions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_txtDimensions_13
        '
        Me._txtDimensions_13.AcceptsReturn = True
        Me._txtDimensions_13.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_13.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_13, CType(13, Short))
        Me._txtDimensions_13.Location = New System.Drawing.Point(456, 264)
        Me._txtDimensions_13.MaxLength = 0
        Me._txtDimensions_13.Name = "_txtDimensions_13"
        Me._txtDimensions_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_13.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_13.TabIndex = 17
        Me._txtDimensions_13.Text = "0.00"
        '
        '_txtDimensions_12
        '
        Me._txtDimensions_12.AcceptsReturn = True
        Me._txtDimensions_12.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_12.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_12, CType(12, Short))
        Me._txtDimensions_12.Location = New System.Drawing.Point(456, 240)
        Me._txtDimensions_12.MaxLength = 0
        Me._txtDimensions_12.Name = "_txtDimensions_12"
        Me._txtDimensions_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_12.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_12.TabIndex = 16
        Me._txtDimensions_12.Text = "0.00"
        '
        '_txtDimensions_11
        '
        Me._txtDimensions_11.AcceptsReturn = True
        Me._txtDimensions_11.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_11.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_11, CType(11, Short))
        Me._txtDimensions_11.Location = New System.Drawing.Point(456, 288)
        Me._txtDimensions_11.MaxLength = 0
        Me._txtDimensions_11.Name = "_txtDimensions_11"
        Me._txtDimensions_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_11.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_11.TabIndex = 18
        Me._txtDimensions_11.Text = "0.00"
        '
        'chkDestination
        '
        Me.chkDestination.BackColor = System.Drawing.SystemColors.Control
        Me.chkDestination.Checked = True
        Me.chkDestination.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDestination.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDestination.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDestination.Location = New System.Drawing.Point(160, 274)
        Me.chkDestination.Name = "chkDestination"
        Me.chkDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDestination.Size = New System.Drawing.Size(137, 25)
        Me.chkDestination.TabIndex = 15
        Me.chkDestination.Text = "Valid Pipetting Destination"
        Me.chkDestination.UseVisualStyleBackColor = False
        '
        'chkSource
        '
        Me.chkSource.BackColor = System.Drawing.SystemColors.Control
        Me.chkSource.Checked = True
        Me.chkSource.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSource.Location = New System.Drawing.Point(56, 272)
        Me.chkSource.Name = "chkSource"
        Me.chkSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSource.Size = New System.Drawing.Size(113, 25)
        Me.chkSource.TabIndex = 14
        Me.chkSource.Text = "Valid Pipetting Source"
        Me.chkSource.UseVisualStyleBackColor = False
        '
        'TxtChangeComment
        '
        Me.TxtChangeComment.AcceptsReturn = True
        Me.TxtChangeComment.BackColor = System.Drawing.SystemColors.Window
        Me.TxtChangeComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtChangeComment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChangeComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtChangeComment.Location = New System.Drawing.Point(136, 600)
        Me.TxtChangeComment.MaxLength = 450
        Me.TxtChangeComment.Multiline = True
        Me.TxtChangeComment.Name = "TxtChangeComment"
        Me.TxtChangeComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtChangeComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtChangeComment.Size = New System.Drawing.Size(297, 41)
        Me.TxtChangeComment.TabIndex = 69
        Me.TxtChangeComment.Visible = False
        '
        'imglstBottomContour
        '
        Me.imglstBottomContour.ImageStream = CType(resources.GetObject("imglstBottomContour.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstBottomContour.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imglstBottomContour.Images.SetKeyName(0, "conical")
        Me.imglstBottomContour.Images.SetKeyName(1, "flat")
        Me.imglstBottomContour.Images.SetKeyName(2, "spherical")
        Me.imglstBottomContour.Images.SetKeyName(3, "angled")
        Me.imglstBottomContour.Images.SetKeyName(4, "tip box")
        '
        '_txtDimensions_8
        '
        Me._txtDimensions_8.AcceptsReturn = True
        Me._txtDimensions_8.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_8.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_8, CType(8, Short))
        Me._txtDimensions_8.Location = New System.Drawing.Point(464, 456)
        Me._txtDimensions_8.MaxLength = 0
        Me._txtDimensions_8.Name = "_txtDimensions_8"
        Me._txtDimensions_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_8.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_8.TabIndex = 24
        Me._txtDimensions_8.Text = "0.00"
        '
        '_txtDimensions_6
        '
        Me._txtDimensions_6.AcceptsReturn = True
        Me._txtDimensions_6.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDimensions.SetIndex(Me._txtDimensions_6, CType(6, Short))
        Me._txtDimensions_6.Location = New System.Drawing.Point(32, 392)
        Me._txtDimensions_6.MaxLength = 0
        Me._txtDimensions_6.Name = "_txtDimensions_6"
        Me._txtDimensions_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_6.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_6.TabIndex = 20
        Me._txtDimensions_6.Text = "0.00"
        '
        '_txtDimensions_5
        '
        Me._txtDimensions_5.AcceptsReturn = True
        Me._txtDimensions_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDimensions.SetIndex(Me._txtDimensions_5, CType(5, Short))
        Me._txtDimensions_5.Location = New System.Drawing.Point(96, 344)
        Me._txtDimensions_5.MaxLength = 0
        Me._txtDimensions_5.Name = "_txtDimensions_5"
        Me._txtDimensions_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_5.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_5.TabIndex = 19
        Me._txtDimensions_5.Text = "0.00"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.Location = New System.Drawing.Point(496, 600)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(46, 41)
        Me.cmdClose.TabIndex = 44
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdClose.UseVisualStyleBackColor = False
        Me.cmdClose.Visible = False
        '
        'chkReadOnly
        '
        Me.chkReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.chkReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReadOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReadOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReadOnly.Location = New System.Drawing.Point(64, 296)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReadOnly.Size = New System.Drawing.Size(169, 17)
        Me.chkReadOnly.TabIndex = 25
        Me.chkReadOnly.Text = "Make Consumable Read Only"
        Me.chkReadOnly.UseVisualStyleBackColor = False
        Me.chkReadOnly.Visible = False
        '
        '_txtDimensions_4
        '
        Me._txtDimensions_4.AcceptsReturn = True
        Me._txtDimensions_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_4.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_4, CType(4, Short))
        Me._txtDimensions_4.Location = New System.Drawing.Point(456, 208)
        Me._txtDimensions_4.MaxLength = 0
        Me._txtDimensions_4.Name = "_txtDimensions_4"
        Me._txtDimensions_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_4.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_4.TabIndex = 13
        Me._txtDimensions_4.Text = "0.00"
        '
        '_txtDimensions_3
        '
        Me._txtDimensions_3.AcceptsReturn = True
        Me._txtDimensions_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_3.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_3, CType(3, Short))
        Me._txtDimensions_3.Location = New System.Drawing.Point(456, 184)
        Me._txtDimensions_3.MaxLength = 0
        Me._txtDimensions_3.Name = "_txtDimensions_3"
        Me._txtDimensions_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_3.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_3.TabIndex = 12
        Me._txtDimensions_3.Text = "0.00"
        '
        '_txtDimensions_2
        '
        Me._txtDimensions_2.AcceptsReturn = True
        Me._txtDimensions_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_2.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_2, CType(2, Short))
        Me._txtDimensions_2.Location = New System.Drawing.Point(456, 152)
        Me._txtDimensions_2.MaxLength = 0
        Me._txtDimensions_2.Name = "_txtDimensions_2"
        Me._txtDimensions_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_2.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_2.TabIndex = 11
        '
        '_txtDimensions_1
        '
        Me._txtDimensions_1.AcceptsReturn = True
        Me._txtDimensions_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_1.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_1, CType(1, Short))
        Me._txtDimensions_1.Location = New System.Drawing.Point(456, 128)
        Me._txtDimensions_1.MaxLength = 0
        Me._txtDimensions_1.Name = "_txtDimensions_1"
        Me._txtDimensions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_1.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_1.TabIndex = 10
        '
        '_txtDimensions_0
        '
        Me._txtDimensions_0.AcceptsReturn = True
        Me._txtDimensions_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_0.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_0, CType(0, Short))
        Me._txtDimensions_0.Location = New System.Drawing.Point(456, 104)
        Me._txtDimensions_0.MaxLength = 0
        Me._txtDimensions_0.Name = "_txtDimensions_0"
        Me._txtDimensions_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_0.Size = New System.Drawing.Size(65, 20)
        Me._txtDimensions_0.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Image = CType(resources.GetObject("cmdCancel.Image"), System.Drawing.Image)
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdCancel.Location = New System.Drawing.Point(496, 600)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(46, 41)
        Me.cmdCancel.TabIndex = 43
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdOK.Location = New System.Drawing.Point(448, 600)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(46, 41)
        Me.cmdOK.TabIndex = 42
        Me.cmdOK.Text = "OK"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtPartNumber
        '
        Me.txtPartNumber.AcceptsReturn = True
        Me.txtPartNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPartNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPartNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPartNumber.Location = New System.Drawing.Point(144, 240)
        Me.txtPartNumber.MaxLength = 20
        Me.txtPartNumber.Name = "txtPartNumber"
        Me.txtPartNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPartNumber.Size = New System.Drawing.Size(153, 20)
        Me.txtPartNumber.TabIndex = 8
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescription.Location = New System.Drawing.Point(144, 40)
        Me.txtDescription.MaxLength = 450
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(297, 41)
        Me.txtDescription.TabIndex = 2
        '
        'cboManufacturer
        '
        Me.cboManufacturer.BackColor = System.Drawing.SystemColors.Window
        Me.cboManufacturer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManufacturer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboManufacturer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboManufacturer.Location = New System.Drawing.Point(144, 216)
        Me.cboManufacturer.Name = "cboManufacturer"
        Me.cboManufacturer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboManufacturer.Size = New System.Drawing.Size(153, 22)
        Me.cboManufacturer.TabIndex = 7
        '
        'cboBottomShape
        '
        Me.cboBottomShape.BackColor = System.Drawing.SystemColors.Window
        Me.cboBottomShape.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboBottomShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBottomShape.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBottomShape.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBottomShape.Location = New System.Drawing.Point(144, 184)
        Me.cboBottomShape.Name = "cboBottomShape"
        Me.cboBottomShape.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboBottomShape.Size = New System.Drawing.Size(153, 22)
        Me.cboBottomShape.TabIndex = 6
        '
        'cboWellsShape
        '
        Me.cboWellsShape.BackColor = System.Drawing.SystemColors.Window
        Me.cboWellsShape.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboWellsShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWellsShape.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWellsShape.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboWellsShape.Location = New System.Drawing.Point(144, 160)
        Me.cboWellsShape.Name = "cboWellsShape"
        Me.cboWellsShape.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboWellsShape.Size = New System.Drawing.Size(153, 22)
        Me.cboWellsShape.TabIndex = 5
        '
        'cboDensity
        '
        Me.cboDensity.BackColor = System.Drawing.SystemColors.Window
        Me.cboDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDensity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDensity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDensity.Location = New System.Drawing.Point(144, 128)
        Me.cboDensity.Name = "cboDensity"
        Me.cboDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDensity.Size = New System.Drawing.Size(153, 22)
        Me.cboDensity.TabIndex = 4
        '
        'cboCategory
        '
        Me.cboCategory.BackColor = System.Drawing.SystemColors.Window
        Me.cboCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCategory.Location = New System.Drawing.Point(144, 104)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCategory.Size = New System.Drawing.Size(153, 22)
        Me.cboCategory.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(144, 16)
        Me.txtName.MaxLength = 64
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(297, 20)
        Me.txtName.TabIndex = 1
        '
        '_FrameReservoir_0
        '
        Me._FrameReservoir_0.BackColor = System.Drawing.SystemColors.Control
        Me._FrameReservoir_0.Controls.Add(Me._Label_25)
        Me._FrameReservoir_0.Controls.Add(Me._Label_24)
        Me._FrameReservoir_0.Controls.Add(Me.Image2)
        Me._FrameReservoir_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._FrameReservoir_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameReservoir.SetIndex(Me._FrameReservoir_0, CType(0, Short))
        Me._FrameReservoir_0.Location = New System.Drawing.Point(0, 0)
        Me._FrameReservoir_0.Name = "_FrameReservoir_0"
        Me._FrameReservoir_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FrameReservoir_0.Size = New System.Drawing.Size(305, 273)
        Me._FrameReservoir_0.TabIndex = 63
        Me._FrameReservoir_0.TabStop = False
        '
        '_Label_25
        '
        Me._Label_25.BackColor = System.Drawing.SystemColors.Control
        Me._Label_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_25, CType(25, Short))
        Me._Label_25.Location = New System.Drawing.Point(13, 48)
        Me._Label_25.Name = "_Label_25"
        Me._Label_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_25.Size = New System.Drawing.Size(67, 33)
        Me._Label_25.TabIndex = 65
        Me._Label_25.Text = "Row Offset (mm)"
        Me._Label_25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label_24
        '
        Me._Label_24.BackColor = System.Drawing.SystemColors.Control
        Me._Label_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_24, CType(24, Short))
        Me._Label_24.Location = New System.Drawing.Point(62, 13)
        Me._Label_24.Name = "_Label_24"
        Me._Label_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_24.Size = New System.Drawing.Size(114, 22)
        Me._Label_24.TabIndex = 64
        Me._Label_24.Text = "Column Offset (mm)"
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(80, 56)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(157, 158)
        Me.Image2.TabIndex = 66
        Me.Image2.TabStop = False
        '
        'imglstWellShape
        '
        Me.imglstWellShape.ImageStream = CType(resources.GetObject("imglstWellShape.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstWellShape.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imglstWellShape.Images.SetKeyName(0, "square")
        Me.imglstWellShape.Images.SetKeyName(1, "circle")
        '
        '_Frame_0
        '
        Me._Frame_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame_0.Controls.Add(Me._FrameReservoir_0)
        Me._Frame_0.Controls.Add(Me.imgWellsShape)
        Me._Frame_0.Controls.Add(Me.lblColumnPitch)
        Me._Frame_0.Controls.Add(Me._Label_15)
        Me._Frame_0.Controls.Add(Me.lblRowPitch)
        Me._Frame_0.Controls.Add(Me._Label_14)
        Me._Frame_0.Controls.Add(Me._Label_12)
        Me._Frame_0.Controls.Add(Me._Label_13)
        Me._Frame_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame.SetIndex(Me._Frame_0, CType(0, Short))
        Me._Frame_0.Location = New System.Drawing.Point(16, 312)
        Me._Frame_0.Name = "_Frame_0"
        Me._Frame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame_0.Size = New System.Drawing.Size(305, 273)
        Me._Frame_0.TabIndex = 33
        Me._Frame_0.TabStop = False
        '
        'imgWellsShape
        '
        Me.imgWellsShape.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgWellsShape.Image = CType(resources.GetObject("imgWellsShape.Image"), System.Drawing.Image)
        Me.imgWellsShape.Location = New System.Drawing.Point(80, 56)
        Me.imgWellsShape.Name = "imgWellsShape"
        Me.imgWellsShape.Size = New System.Drawing.Size(158, 158)
        Me.imgWellsShape.TabIndex = 0
        Me.imgWellsShape.TabStop = False
        '
        'lblColumnPitch
        '
        Me.lblColumnPitch.BackColor = System.Drawing.SystemColors.Control
        Me.lblColumnPitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColumnPitch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColumnPitch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnPitch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColumnPitch.Location = New System.Drawing.Point(104, 240)
        Me.lblColumnPitch.Name = "lblColumnPitch"
        Me.lblColumnPitch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColumnPitch.Size = New System.Drawing.Size(57, 17)
        Me.lblColumnPitch.TabIndex = 39
        '
        '_Label_15
        '
        Me._Label_15.BackColor = System.Drawing.SystemColors.Control
        Me._Label_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_15, CType(15, Short))
        Me._Label_15.Location = New System.Drawing.Point(88, 224)
        Me._Label_15.Name = "_Label_15"
        Me._Label_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_15.Size = New System.Drawing.Size(106, 16)
        Me._Label_15.TabIndex = 38
        Me._Label_15.Text = "Column Pitch (mm)"
        '
        'lblRowPitch
        '
        Me.lblRowPitch.BackColor = System.Drawing.SystemColors.Control
        Me.lblRowPitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRowPitch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRowPitch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRowPitch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRowPitch.Location = New System.Drawing.Point(240, 104)
        Me.lblRowPitch.Name = "lblRowPitch"
        Me.lblRowPitch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRowPitch.Size = New System.Drawing.Size(57, 17)
        Me.lblRowPitch.TabIndex = 37
        '
        '_Label_14
        '
        Me._Label_14.BackColor = System.Drawing.SystemColors.Control
        Me._Label_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_14, CType(14, Short))
        Me._Label_14.Location = New System.Drawing.Point(238, 72)
        Me._Label_14.Name = "_Label_14"
        Me._Label_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_14.Size = New System.Drawing.Size(57, 33)
        Me._Label_14.TabIndex = 36
        Me._Label_14.Text = "Row Pitch (mm)"
        Me._Label_14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label_12
        '
        Me._Label_12.BackColor = System.Drawing.SystemColors.Control
        Me._Label_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_12, CType(12, Short))
        Me._Label_12.Location = New System.Drawing.Point(60, 16)
        Me._Label_12.Name = "_Label_12"
        Me._Label_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_12.Size = New System.Drawing.Size(117, 13)
        Me._Label_12.TabIndex = 35
        Me._Label_12.Text = "Column Offset (mm)"
        '
        '_Label_13
        '
        Me._Label_13.BackColor = System.Drawing.SystemColors.Control
        Me._Label_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_13, CType(13, Short))
        Me._Label_13.Location = New System.Drawing.Point(7, 48)
        Me._Label_13.Name = "_Label_13"
        Me._Label_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_13.Size = New System.Drawing.Size(67, 33)
        Me._Label_13.TabIndex = 34
        Me._Label_13.Text = "Row Offset (mm)"
        Me._Label_13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_FrameReservoir_1
        '
        Me._FrameReservoir_1.BackColor = System.Drawing.SystemColors.Control
        Me._FrameReservoir_1.Controls.Add(Me._txtDimensions_10)
        Me._FrameReservoir_1.Controls.Add(Me._txtDimensions_9)
        Me._FrameReservoir_1.Controls.Add(Me.Label5)
        Me._FrameReservoir_1.Controls.Add(Me.Label4)
        Me._FrameReservoir_1.Controls.Add(Me._Label_17)
        Me._FrameReservoir_1.Controls.Add(Me.lblReservoirVolume)
        Me._FrameReservoir_1.Controls.Add(Me.Image1)
        Me._FrameReservoir_1.Controls.Add(Me.Label2)
        Me._FrameReservoir_1.Controls.Add(Me._Label_16)
        Me._FrameReservoir_1.Controls.Add(Me.lblReservoirdVdHFactor)
        Me._FrameReservoir_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._FrameReservoir_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameReservoir.SetIndex(Me._FrameReservoir_1, CType(1, Short))
        Me._FrameReservoir_1.Location = New System.Drawing.Point(327, 313)
        Me._FrameReservoir_1.Name = "_FrameReservoir_1"
        Me._FrameReservoir_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FrameReservoir_1.Size = New System.Drawing.Size(209, 273)
        Me._FrameReservoir_1.TabIndex = 57
        Me._FrameReservoir_1.TabStop = False
        '
        '_txtDimensions_10
        '
        Me._txtDimensions_10.AcceptsReturn = True
        Me._txtDimensions_10.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_10.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_10, CType(10, Short))
        Me._txtDimensions_10.Location = New System.Drawing.Point(128, 16)
        Me._txtDimensions_10.MaxLength = 0
        Me._txtDimensions_10.Name = "_txtDimensions_10"
        Me._txtDimensions_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_10.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_10.TabIndex = 21
        Me._txtDimensions_10.Text = "0.00"
        '
        '_txtDimensions_9
        '
        Me._txtDimensions_9.AcceptsReturn = True
        Me._txtDimensions_9.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_9.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_9, CType(9, Short))
        Me._txtDimensions_9.Location = New System.Drawing.Point(128, 40)
        Me._txtDimensions_9.MaxLength = 0
        Me._txtDimensions_9.Name = "_txtDimensions_9"
        Me._txtDimensions_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_9.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_9.TabIndex = 22
        Me._txtDimensions_9.Text = "0.00"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(2, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(145, 17)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Reservoir Length (mm)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(113, 17)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Reservoir Width (mm)"
        '
        '_Label_17
        '
        Me._Label_17.BackColor = System.Drawing.SystemColors.Control
        Me._Label_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_17, CType(17, Short))
        Me._Label_17.Location = New System.Drawing.Point(24, 216)
        Me._Label_17.Name = "_Label_17"
        Me._Label_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_17.Size = New System.Drawing.Size(73, 33)
        Me._Label_17.TabIndex = 62
        Me._Label_17.Text = "Estimated Volume (ml)"
        Me._Label_17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblReservoirVolume
        '
        Me.lblReservoirVolume.BackColor = System.Drawing.SystemColors.Control
        Me.lblReservoirVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReservoirVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReservoirVolume.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReservoirVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReservoirVolume.Location = New System.Drawing.Point(32, 249)
        Me.lblReservoirVolume.Name = "lblReservoirVolume"
        Me.lblReservoirVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReservoirVolume.Size = New System.Drawing.Size(57, 17)
        Me.lblReservoirVolume.TabIndex = 61
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(16, 64)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(106, 144)
        Me.Image1.TabIndex = 68
        Me.Image1.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(132, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 33)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Reservoir Height (mm)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label_16
        '
        Me._Label_16.BackColor = System.Drawing.SystemColors.Control
        Me._Label_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_16, CType(16, Short))
        Me._Label_16.Location = New System.Drawing.Point(103, 211)
        Me._Label_16.Name = "_Label_16"
        Me._Label_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_16.Size = New System.Drawing.Size(90, 30)
        Me._Label_16.TabIndex = 59
        Me._Label_16.Text = "Average dVdH ( ul / mm )"
        Me._Label_16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblReservoirdVdHFactor
        '
        Me.lblReservoirdVdHFactor.BackColor = System.Drawing.SystemColors.Control
        Me.lblReservoirdVdHFactor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReservoirdVdHFactor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReservoirdVdHFactor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReservoirdVdHFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReservoirdVdHFactor.Location = New System.Drawing.Point(120, 249)
        Me.lblReservoirdVdHFactor.Name = "lblReservoirdVdHFactor"
        Me.lblReservoirdVdHFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReservoirdVdHFactor.Size = New System.Drawing.Size(57, 17)
        Me.lblReservoirdVdHFactor.TabIndex = 58
        '
        '_Frame_1
        '
        Me._Frame_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame_1.Controls.Add(Me._txtDimensions_7)
        Me._Frame_1.Controls.Add(Me.lbldVdHFactor)
        Me._Frame_1.Controls.Add(Me._Label_21)
        Me._Frame_1.Controls.Add(Me.lblHeight)
        Me._Frame_1.Controls.Add(Me.imgBottomShape)
        Me._Frame_1.Controls.Add(Me.lblWellVolume)
        Me._Frame_1.Controls.Add(Me._Label_18)
        Me._Frame_1.Controls.Add(Me.lblDiameter)
        Me._Frame_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame.SetIndex(Me._Frame_1, CType(1, Short))
        Me._Frame_1.Location = New System.Drawing.Point(328, 312)
        Me._Frame_1.Name = "_Frame_1"
        Me._Frame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame_1.Size = New System.Drawing.Size(209, 273)
        Me._Frame_1.TabIndex = 40
        Me._Frame_1.TabStop = False
        '
        '_txtDimensions_7
        '
        Me._txtDimensions_7.AcceptsReturn = True
        Me._txtDimensions_7.BackColor = System.Drawing.SystemColors.Window
        Me._txtDimensions_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDimensions_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDimensions_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtDimensions_7.HideSelection = False
        Me.txtDimensions.SetIndex(Me._txtDimensions_7, CType(7, Short))
        Me._txtDimensions_7.Location = New System.Drawing.Point(24, 40)
        Me._txtDimensions_7.MaxLength = 0
        Me._txtDimensions_7.Name = "_txtDimensions_7"
        Me._txtDimensions_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDimensions_7.Size = New System.Drawing.Size(57, 20)
        Me._txtDimensions_7.TabIndex = 23
        Me._txtDimensions_7.Text = "0.00"
        '
        'lbldVdHFactor
        '
        Me.lbldVdHFactor.BackColor = System.Drawing.SystemColors.Control
        Me.lbldVdHFactor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbldVdHFactor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldVdHFactor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldVdHFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldVdHFactor.Location = New System.Drawing.Point(120, 248)
        Me.lbldVdHFactor.Name = "lbldVdHFactor"
        Me.lbldVdHFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldVdHFactor.Size = New System.Drawing.Size(57, 17)
        Me.lbldVdHFactor.TabIndex = 56
        '
        '_Label_21
        '
        Me._Label_21.BackColor = System.Drawing.SystemColors.Control
        Me._Label_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_21, CType(21, Short))
        Me._Label_21.Location = New System.Drawing.Point(112, 212)
        Me._Label_21.Name = "_Label_21"
        Me._Label_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_21.Size = New System.Drawing.Size(85, 32)
        Me._Label_21.TabIndex = 55
        Me._Label_21.Text = "Average dVdH ( ul / mm )"
        Me._Label_21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblHeight
        '
        Me.lblHeight.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeight.Location = New System.Drawing.Point(132, 112)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHeight.Size = New System.Drawing.Size(65, 33)
        Me.lblHeight.TabIndex = 41
        Me.lblHeight.Text = "Well Height (mm)"
        Me.lblHeight.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imgBottomShape
        '
        Me.imgBottomShape.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBottomShape.Location = New System.Drawing.Point(16, 64)
        Me.imgBottomShape.Name = "imgBottomShape"
        Me.imgBottomShape.Size = New System.Drawing.Size(108, 144)
        Me.imgBottomShape.TabIndex = 57
        Me.imgBottomShape.TabStop = False
        '
        'lblWellVolume
        '
        Me.lblWellVolume.BackColor = System.Drawing.SystemColors.Control
        Me.lblWellVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWellVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWellVolume.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWellVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWellVolume.Location = New System.Drawing.Point(32, 248)
        Me.lblWellVolume.Name = "lblWellVolume"
        Me.lblWellVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWellVolume.Size = New System.Drawing.Size(57, 17)
        Me.lblWellVolume.TabIndex = 47
        '
        '_Label_18
        '
        Me._Label_18.BackColor = System.Drawing.SystemColors.Control
        Me._Label_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_18, CType(18, Short))
        Me._Label_18.Location = New System.Drawing.Point(24, 216)
        Me._Label_18.Name = "_Label_18"
        Me._Label_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_18.Size = New System.Drawing.Size(73, 33)
        Me._Label_18.TabIndex = 46
        Me._Label_18.Text = "Estimated Volume (ul)"
        Me._Label_18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDiameter
        '
        Me.lblDiameter.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiameter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiameter.Location = New System.Drawing.Point(8, 16)
        Me.lblDiameter.Name = "lblDiameter"
        Me.lblDiameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiameter.Size = New System.Drawing.Size(145, 17)
        Me.lblDiameter.TabIndex = 45
        Me.lblDiameter.Text = "Wells Diameter / Width (mm)"
        '
        '_Label_27
        '
        Me._Label_27.BackColor = System.Drawing.SystemColors.Control
        Me._Label_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_27, CType(27, Short))
        Me._Label_27.Location = New System.Drawing.Point(328, 244)
        Me._Label_27.Name = "_Label_27"
        Me._Label_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_27.Size = New System.Drawing.Size(121, 17)
        Me._Label_27.TabIndex = 72
        Me._Label_27.Text = "Top Length (mm)"
        Me._Label_27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_26
        '
        Me._Label_26.BackColor = System.Drawing.SystemColors.Control
        Me._Label_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_26, CType(26, Short))
        Me._Label_26.Location = New System.Drawing.Point(327, 268)
        Me._Label_26.Name = "_Label_26"
        Me._Label_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_26.Size = New System.Drawing.Size(121, 17)
        Me._Label_26.TabIndex = 71
        Me._Label_26.Text = "Top Width (mm)"
        Me._Label_26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_23
        '
        Me._Label_23.BackColor = System.Drawing.SystemColors.Control
        Me._Label_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_23, CType(23, Short))
        Me._Label_23.Location = New System.Drawing.Point(327, 292)
        Me._Label_23.Name = "_Label_23"
        Me._Label_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_23.Size = New System.Drawing.Size(121, 17)
        Me._Label_23.TabIndex = 70
        Me._Label_23.Text = "Top Height (mm)"
        Me._Label_23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_22
        '
        Me._Label_22.BackColor = System.Drawing.SystemColors.Control
        Me._Label_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_22, CType(22, Short))
        Me._Label_22.Location = New System.Drawing.Point(16, 616)
        Me._Label_22.Name = "_Label_22"
        Me._Label_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_22.Size = New System.Drawing.Size(105, 13)
        Me._Label_22.TabIndex = 68
        Me._Label_22.Text = "Change Comment"
        Me._Label_22.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._Label_22.Visible = False
        '
        'imgConsumable
        '
        Me.imgConsumable.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgConsumable.Location = New System.Drawing.Point(448, 16)
        Me.imgConsumable.Name = "imgConsumable"
        Me.imgConsumable.Size = New System.Drawing.Size(65, 65)
        Me.imgConsumable.TabIndex = 73
        Me.imgConsumable.TabStop = False
        '
        '_Label_20
        '
        Me._Label_20.BackColor = System.Drawing.SystemColors.Control
        Me._Label_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_20, CType(20, Short))
        Me._Label_20.Location = New System.Drawing.Point(320, 208)
        Me._Label_20.Name = "_Label_20"
        Me._Label_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_20.Size = New System.Drawing.Size(130, 19)
        Me._Label_20.TabIndex = 54
        Me._Label_20.Text = "T2 Stacking Offset"
        Me._Label_20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_19
        '
        Me._Label_19.BackColor = System.Drawing.SystemColors.Control
        Me._Label_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_19, CType(19, Short))
        Me._Label_19.Location = New System.Drawing.Point(320, 184)
        Me._Label_19.Name = "_Label_19"
        Me._Label_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_19.Size = New System.Drawing.Size(130, 19)
        Me._Label_19.TabIndex = 53
        Me._Label_19.Text = "T2 Stacking Height (mm)"
        Me._Label_19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUID
        '
        Me.lblUID.BackColor = System.Drawing.SystemColors.Control
        Me.lblUID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUID.Location = New System.Drawing.Point(152, 648)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUID.Size = New System.Drawing.Size(233, 17)
        Me.lblUID.TabIndex = 52
        Me.lblUID.Visible = False
        '
        '_Label_11
        '
        Me._Label_11.BackColor = System.Drawing.SystemColors.Control
        Me._Label_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_11, CType(11, Short))
        Me._Label_11.Location = New System.Drawing.Point(16, 648)
        Me._Label_11.Name = "_Label_11"
        Me._Label_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_11.Size = New System.Drawing.Size(121, 17)
        Me._Label_11.TabIndex = 51
        Me._Label_11.Text = "Consumable Internal UID"
        Me._Label_11.Visible = False
        '
        '_Label_10
        '
        Me._Label_10.BackColor = System.Drawing.SystemColors.Control
        Me._Label_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_10, CType(10, Short))
        Me._Label_10.Location = New System.Drawing.Point(320, 155)
        Me._Label_10.Name = "_Label_10"
        Me._Label_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_10.Size = New System.Drawing.Size(130, 16)
        Me._Label_10.TabIndex = 50
        Me._Label_10.Text = "Consumable Height (mm)"
        Me._Label_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_9
        '
        Me._Label_9.BackColor = System.Drawing.SystemColors.Control
        Me._Label_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_9, CType(9, Short))
        Me._Label_9.Location = New System.Drawing.Point(320, 131)
        Me._Label_9.Name = "_Label_9"
        Me._Label_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_9.Size = New System.Drawing.Size(130, 16)
        Me._Label_9.TabIndex = 49
        Me._Label_9.Text = "Consumable Width (mm)"
        Me._Label_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_8
        '
        Me._Label_8.BackColor = System.Drawing.SystemColors.Control
        Me._Label_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_8, CType(8, Short))
        Me._Label_8.Location = New System.Drawing.Point(303, 104)
        Me._Label_8.Name = "_Label_8"
        Me._Label_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_8.Size = New System.Drawing.Size(146, 19)
        Me._Label_8.TabIndex = 48
        Me._Label_8.Text = "Consumable Length (mm)"
        Me._Label_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_7
        '
        Me._Label_7.BackColor = System.Drawing.SystemColors.Control
        Me._Label_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_7, CType(7, Short))
        Me._Label_7.Location = New System.Drawing.Point(16, 243)
        Me._Label_7.Name = "_Label_7"
        Me._Label_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_7.Size = New System.Drawing.Size(121, 16)
        Me._Label_7.TabIndex = 32
        Me._Label_7.Text = "Part Number (optional)"
        Me._Label_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_1
        '
        Me._Label_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_1, CType(1, Short))
        Me._Label_1.Location = New System.Drawing.Point(24, 40)
        Me._Label_1.Name = "_Label_1"
        Me._Label_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_1.Size = New System.Drawing.Size(105, 13)
        Me._Label_1.TabIndex = 31
        Me._Label_1.Text = "Description"
        Me._Label_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_5
        '
        Me._Label_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_5, CType(5, Short))
        Me._Label_5.Location = New System.Drawing.Point(16, 187)
        Me._Label_5.Name = "_Label_5"
        Me._Label_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_5.Size = New System.Drawing.Size(113, 17)
        Me._Label_5.TabIndex = 30
        Me._Label_5.Text = "Wells Bottom Shape"
        Me._Label_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_4
        '
        Me._Label_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_4, CType(4, Short))
        Me._Label_4.Location = New System.Drawing.Point(16, 163)
        Me._Label_4.Name = "_Label_4"
        Me._Label_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_4.Size = New System.Drawing.Size(113, 17)
        Me._Label_4.TabIndex = 29
        Me._Label_4.Text = "Wells Shape"
        Me._Label_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_3
        '
        Me._Label_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_3, CType(3, Short))
        Me._Label_3.Location = New System.Drawing.Point(16, 131)
        Me._Label_3.Name = "_Label_3"
        Me._Label_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_3.Size = New System.Drawing.Size(113, 17)
        Me._Label_3.TabIndex = 28
        Me._Label_3.Text = "Consumable Density"
        Me._Label_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_6
        '
        Me._Label_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_6, CType(6, Short))
        Me._Label_6.Location = New System.Drawing.Point(16, 219)
        Me._Label_6.Name = "_Label_6"
        Me._Label_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_6.Size = New System.Drawing.Size(113, 17)
        Me._Label_6.TabIndex = 27
        Me._Label_6.Text = "Manufacturer"
        Me._Label_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_2
        '
        Me._Label_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_2, CType(2, Short))
        Me._Label_2.Location = New System.Drawing.Point(16, 107)
        Me._Label_2.Name = "_Label_2"
        Me._Label_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_2.Size = New System.Drawing.Size(113, 17)
        Me._Label_2.TabIndex = 26
        Me._Label_2.Text = "Consumable Category"
        Me._Label_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label_0
        '
        Me._Label_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.SetIndex(Me._Label_0, CType(0, Short))
        Me._Label_0.Location = New System.Drawing.Point(24, 19)
        Me._Label_0.Name = "_Label_0"
        Me._Label_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_0.Size = New System.Drawing.Size(105, 13)
        Me._Label_0.TabIndex = 0
        Me._Label_0.Text = "Consumable Name"
        Me._Label_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConsumable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(556, 678)
        Me.ControlBox = False
        Me.Controls.Add(Me._txtDimensions_13)
        Me.Controls.Add(Me._txtDimensions_12)
        Me.Controls.Add(Me._txtDimensions_11)
        Me.Controls.Add(Me.chkDestination)
        Me.Controls.Add(Me.chkSource)
        Me.Controls.Add(Me.TxtChangeComment)
        Me.Controls.Add(Me._txtDimensions_8)
        Me.Controls.Add(Me._txtDimensions_6)
        Me.Controls.Add(Me._FrameReservoir_1)
        Me.Controls.Add(Me._txtDimensions_5)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me._txtDimensions_4)
        Me.Controls.Add(Me._txtDimensions_3)
        Me.Controls.Add(Me._txtDimensions_2)
        Me.Controls.Add(Me._txtDimensions_1)
        Me.Controls.Add(Me._txtDimensions_0)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtPartNumber)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.cboManufacturer)
        Me.Controls.Add(Me.cboBottomShape)
        Me.Controls.Add(Me.cboWellsShape)
        Me.Controls.Add(Me.cboDensity)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me._Frame_0)
        Me.Controls.Add(Me._Frame_1)
        Me.Controls.Add(Me._Label_27)
        Me.Controls.Add(Me._Label_26)
        Me.Controls.Add(Me._Label_23)
        Me.Controls.Add(Me._Label_22)
        Me.Controls.Add(Me.imgConsumable)
        Me.Controls.Add(Me._Label_20)
        Me.Controls.Add(Me._Label_19)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me._Label_11)
        Me.Controls.Add(Me._Label_10)
        Me.Controls.Add(Me._Label_9)
        Me.Controls.Add(Me._Label_8)
        Me.Controls.Add(Me._Label_7)
        Me.Controls.Add(Me._Label_1)
        Me.Controls.Add(Me._Label_5)
        Me.Controls.Add(Me._Label_4)
        Me.Controls.Add(Me._Label_3)
        Me.Controls.Add(Me._Label_6)
        Me.Controls.Add(Me._Label_2)
        Me.Controls.Add(Me._Label_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(376, 201)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConsumable"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Consumables Properties"
        Me._FrameReservoir_0.ResumeLayout(False)
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame_0.ResumeLayout(False)
        CType(Me.imgWellsShape, System.ComponentModel.ISupportInitialize).EndInit()
        Me._FrameReservoir_1.ResumeLayout(False)
        Me._FrameReservoir_1.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame_1.ResumeLayout(False)
        Me._Frame_1.PerformLayout()
        CType(Me.imgBottomShape, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgConsumable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrameReservoir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDimensions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
