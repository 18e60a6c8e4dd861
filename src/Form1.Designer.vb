<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As New DesignerRectTracker
        Dim CBlendItems1 As New cBlendItems
        Dim CBlendItems2 As New cBlendItems
        Dim DesignerRectTracker2 As New DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox_MasterProps = New System.Windows.Forms.GroupBox()
        Me.btn_Validate = New CalvaRix.MyButton()
        Me.chk_FastDataExchange = New System.Windows.Forms.CheckBox()
        Me.lbl_ErrorRate = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lbl_RepeatFrequency = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_Name = New CalvaRix.MyTextBox()
        Me.txt_CommSpeed = New CalvaRix.MyTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_Report = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_ChangeSpeed = New CalvaRix.MyTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_PollingTime = New CalvaRix.MyTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_NumInputSlots = New CalvaRix.MyTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_FirstInputSlot = New CalvaRix.MyTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Menu_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_File_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Tools_RadiationEnergy = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Tools_ShowAnalogGauge = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help_ProgramHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_Help_RadioactiveSamples = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help_RadiationScales = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help_AmbientalRadiation = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help_Isotopes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_Help_Procedures = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_Open = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_SavePSN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_OpenHelicord = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox_MasterProps.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_MasterProps
        '
        Me.GroupBox_MasterProps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_MasterProps.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.GroupBox_MasterProps.Controls.Add(Me.btn_Validate)
        Me.GroupBox_MasterProps.Controls.Add(Me.chk_FastDataExchange)
        Me.GroupBox_MasterProps.Controls.Add(Me.lbl_ErrorRate)
        Me.GroupBox_MasterProps.Controls.Add(Me.Label21)
        Me.GroupBox_MasterProps.Controls.Add(Me.lbl_RepeatFrequency)
        Me.GroupBox_MasterProps.Controls.Add(Me.Label19)
        Me.GroupBox_MasterProps.Controls.Add(Me.txt_Name)
        Me.GroupBox_MasterProps.Controls.Add(Me.txt_CommSpeed)
        Me.GroupBox_MasterProps.Controls.Add(Me.Label5)
        Me.GroupBox_MasterProps.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_MasterProps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox_MasterProps.Location = New System.Drawing.Point(289, 245)
        Me.GroupBox_MasterProps.Name = "GroupBox_MasterProps"
        Me.GroupBox_MasterProps.Size = New System.Drawing.Size(180, 195)
        Me.GroupBox_MasterProps.TabIndex = 137
        Me.GroupBox_MasterProps.TabStop = False
        Me.GroupBox_MasterProps.Text = "Properties"
        Me.GroupBox_MasterProps.Visible = False
        '
        'btn_Validate
        '
        Me.btn_Validate.BorderColor = System.Drawing.Color.DimGray
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Validate.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(192, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))}
        CBlendItems1.iPoint = New Single() {0!, 0.5017921!, 1.0!}
        Me.btn_Validate.ColorFillBlend = CBlendItems1
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0!, 0.3309608!, 1.0!}
        Me.btn_Validate.ColorFillBlendChecked = CBlendItems2
        Me.btn_Validate.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_Validate.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_Validate.Corners.All = CType(6, Short)
        Me.btn_Validate.Corners.LowerLeft = CType(6, Short)
        Me.btn_Validate.Corners.LowerRight = CType(6, Short)
        Me.btn_Validate.Corners.UpperLeft = CType(6, Short)
        Me.btn_Validate.Corners.UpperRight = CType(6, Short)
        Me.btn_Validate.DimFactorGray = -10
        Me.btn_Validate.DimFactorOver = 30
        Me.btn_Validate.FillType = CalvaRix.MyButton.eFillType.LinearVertical
        Me.btn_Validate.FillTypeChecked = CalvaRix.MyButton.eFillType.LinearVertical
        Me.btn_Validate.FocalPoints.CenterPtX = 1.0!
        Me.btn_Validate.FocalPoints.CenterPtY = 1.0!
        Me.btn_Validate.FocalPoints.FocusPtX = 0!
        Me.btn_Validate.FocalPoints.FocusPtY = 0!
        Me.btn_Validate.FocalPointsChecked.CenterPtX = 0.5!
        Me.btn_Validate.FocalPointsChecked.CenterPtY = 0.5!
        Me.btn_Validate.FocalPointsChecked.FocusPtX = 0!
        Me.btn_Validate.FocalPointsChecked.FocusPtY = 0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Validate.FocusPtTracker = DesignerRectTracker2
        Me.btn_Validate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Validate.Image = Nothing
        Me.btn_Validate.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Validate.ImageIndex = 0
        Me.btn_Validate.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_Validate.Location = New System.Drawing.Point(100, 149)
        Me.btn_Validate.Name = "btn_Validate"
        Me.btn_Validate.Shape = CalvaRix.MyButton.eShape.Rectangle
        Me.btn_Validate.SideImage = Nothing
        Me.btn_Validate.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Validate.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_Validate.Size = New System.Drawing.Size(67, 27)
        Me.btn_Validate.TabIndex = 31
        Me.btn_Validate.TabStop = False
        Me.btn_Validate.Text = "Validate"
        Me.btn_Validate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Validate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Validate.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_Validate.TextShadow = System.Drawing.Color.Transparent
        '
        'chk_FastDataExchange
        '
        Me.chk_FastDataExchange.AutoSize = True
        Me.chk_FastDataExchange.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_FastDataExchange.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_FastDataExchange.Location = New System.Drawing.Point(9, 83)
        Me.chk_FastDataExchange.Name = "chk_FastDataExchange"
        Me.chk_FastDataExchange.Size = New System.Drawing.Size(156, 17)
        Me.chk_FastDataExchange.TabIndex = 5
        Me.chk_FastDataExchange.Text = "Fast data exchange     "
        Me.chk_FastDataExchange.UseVisualStyleBackColor = True
        '
        'lbl_ErrorRate
        '
        Me.lbl_ErrorRate.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ErrorRate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_ErrorRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ErrorRate.Location = New System.Drawing.Point(117, 40)
        Me.lbl_ErrorRate.Name = "lbl_ErrorRate"
        Me.lbl_ErrorRate.Size = New System.Drawing.Size(51, 17)
        Me.lbl_ErrorRate.TabIndex = 177
        Me.lbl_ErrorRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(10, 41)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(89, 13)
        Me.Label21.TabIndex = 176
        Me.Label21.Text = "Error rate (%)"
        '
        'lbl_RepeatFrequency
        '
        Me.lbl_RepeatFrequency.BackColor = System.Drawing.Color.Transparent
        Me.lbl_RepeatFrequency.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_RepeatFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_RepeatFrequency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lbl_RepeatFrequency.Location = New System.Drawing.Point(117, 21)
        Me.lbl_RepeatFrequency.Name = "lbl_RepeatFrequency"
        Me.lbl_RepeatFrequency.Size = New System.Drawing.Size(51, 17)
        Me.lbl_RepeatFrequency.TabIndex = 175
        Me.lbl_RepeatFrequency.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(10, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 174
        Me.Label19.Text = "Rep freq. (fps)"
        '
        'txt_Name
        '
        Me.txt_Name.AcceptsReturn = True
        Me.txt_Name.ArrowsIncrement = 0.0R
        Me.txt_Name.BackColor = System.Drawing.Color.MintCream
        Me.txt_Name.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_Name.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Name.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_Name.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Name.ForeColor = System.Drawing.Color.Black
        Me.txt_Name.Increment = 0.0R
        Me.txt_Name.Location = New System.Drawing.Point(49, 106)
        Me.txt_Name.MaxLength = 16
        Me.txt_Name.MaxValue = 0R
        Me.txt_Name.MinValue = 0R
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.NumericValue = 0.0R
        Me.txt_Name.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_Name.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_Name.RoundingStep = 0.0R
        Me.txt_Name.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_Name.Size = New System.Drawing.Size(119, 15)
        Me.txt_Name.TabIndex = 1
        Me.txt_Name.Text = "0"
        Me.txt_Name.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CommSpeed
        '
        Me.txt_CommSpeed.ArrowsIncrement = 1.0R
        Me.txt_CommSpeed.BackColor = System.Drawing.Color.MintCream
        Me.txt_CommSpeed.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_CommSpeed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_CommSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_CommSpeed.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CommSpeed.ForeColor = System.Drawing.Color.Black
        Me.txt_CommSpeed.Increment = 0.2R
        Me.txt_CommSpeed.Location = New System.Drawing.Point(128, 63)
        Me.txt_CommSpeed.MaxValue = 12.0R
        Me.txt_CommSpeed.MinValue = 1.0R
        Me.txt_CommSpeed.Name = "txt_CommSpeed"
        Me.txt_CommSpeed.NumericValue = 7.0R
        Me.txt_CommSpeed.NumericValueInteger = 7
        Me.txt_CommSpeed.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_CommSpeed.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_CommSpeed.RoundingStep = 0.0R
        Me.txt_CommSpeed.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_CommSpeed.Size = New System.Drawing.Size(40, 15)
        Me.txt_CommSpeed.SuppressZeros = True
        Me.txt_CommSpeed.TabIndex = 2
        Me.txt_CommSpeed.Text = "7"
        Me.txt_CommSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 13)
        Me.Label5.TabIndex = 162
        Me.Label5.Text = "Comm. speed"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.GroupBox1.Controls.Add(Me.txt_Report)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(7, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 385)
        Me.GroupBox1.TabIndex = 179
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PSN Type4 File"
        '
        'txt_Report
        '
        Me.txt_Report.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Report.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_Report.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Report.ForeColor = System.Drawing.Color.Black
        Me.txt_Report.Location = New System.Drawing.Point(8, 24)
        Me.txt_Report.Multiline = True
        Me.txt_Report.Name = "txt_Report"
        Me.txt_Report.ReadOnly = True
        Me.txt_Report.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Report.Size = New System.Drawing.Size(259, 350)
        Me.txt_Report.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txt_ChangeSpeed)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txt_PollingTime)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txt_NumInputSlots)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txt_FirstInputSlot)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(289, 55)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(180, 118)
        Me.GroupBox2.TabIndex = 210
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Input"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 14)
        Me.Label1.TabIndex = 193
        Me.Label1.Text = "Change speed"
        '
        'txt_ChangeSpeed
        '
        Me.txt_ChangeSpeed.ArrowsIncrement = 1.0R
        Me.txt_ChangeSpeed.BackColor = System.Drawing.Color.MintCream
        Me.txt_ChangeSpeed.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_ChangeSpeed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_ChangeSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ChangeSpeed.ForeColor = System.Drawing.Color.Black
        Me.txt_ChangeSpeed.Increment = 0.2R
        Me.txt_ChangeSpeed.Location = New System.Drawing.Point(127, 92)
        Me.txt_ChangeSpeed.MaxValue = 100.0R
        Me.txt_ChangeSpeed.MinValue = 1.0R
        Me.txt_ChangeSpeed.Multiline = True
        Me.txt_ChangeSpeed.Name = "txt_ChangeSpeed"
        Me.txt_ChangeSpeed.NumericValue = 30.0R
        Me.txt_ChangeSpeed.NumericValueInteger = 30
        Me.txt_ChangeSpeed.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_ChangeSpeed.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_ChangeSpeed.RoundingStep = 0.0R
        Me.txt_ChangeSpeed.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_ChangeSpeed.Size = New System.Drawing.Size(38, 17)
        Me.txt_ChangeSpeed.SuppressZeros = True
        Me.txt_ChangeSpeed.TabIndex = 192
        Me.txt_ChangeSpeed.Text = "30"
        Me.txt_ChangeSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 14)
        Me.Label6.TabIndex = 191
        Me.Label6.Text = "Polling time (ms)"
        '
        'txt_PollingTime
        '
        Me.txt_PollingTime.ArrowsIncrement = 1.0R
        Me.txt_PollingTime.BackColor = System.Drawing.Color.MintCream
        Me.txt_PollingTime.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_PollingTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_PollingTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PollingTime.ForeColor = System.Drawing.Color.Black
        Me.txt_PollingTime.Increment = 0.2R
        Me.txt_PollingTime.Location = New System.Drawing.Point(127, 69)
        Me.txt_PollingTime.MaxValue = 1000.0R
        Me.txt_PollingTime.MinValue = 1.0R
        Me.txt_PollingTime.Multiline = True
        Me.txt_PollingTime.Name = "txt_PollingTime"
        Me.txt_PollingTime.NumericValue = 5.0R
        Me.txt_PollingTime.NumericValueInteger = 5
        Me.txt_PollingTime.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_PollingTime.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_PollingTime.RoundingStep = 0.0R
        Me.txt_PollingTime.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_PollingTime.Size = New System.Drawing.Size(38, 17)
        Me.txt_PollingTime.SuppressZeros = True
        Me.txt_PollingTime.TabIndex = 190
        Me.txt_PollingTime.Text = "5"
        Me.txt_PollingTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 14)
        Me.Label2.TabIndex = 189
        Me.Label2.Text = "Num input slots"
        '
        'txt_NumInputSlots
        '
        Me.txt_NumInputSlots.ArrowsIncrement = 1.0R
        Me.txt_NumInputSlots.BackColor = System.Drawing.Color.MintCream
        Me.txt_NumInputSlots.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_NumInputSlots.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_NumInputSlots.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NumInputSlots.ForeColor = System.Drawing.Color.Black
        Me.txt_NumInputSlots.Increment = 0.2R
        Me.txt_NumInputSlots.Location = New System.Drawing.Point(127, 46)
        Me.txt_NumInputSlots.MaxValue = 127.0R
        Me.txt_NumInputSlots.MinValue = 1.0R
        Me.txt_NumInputSlots.Multiline = True
        Me.txt_NumInputSlots.Name = "txt_NumInputSlots"
        Me.txt_NumInputSlots.NumericValue = 12.0R
        Me.txt_NumInputSlots.NumericValueInteger = 12
        Me.txt_NumInputSlots.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_NumInputSlots.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_NumInputSlots.RoundingStep = 0.0R
        Me.txt_NumInputSlots.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_NumInputSlots.Size = New System.Drawing.Size(38, 17)
        Me.txt_NumInputSlots.SuppressZeros = True
        Me.txt_NumInputSlots.TabIndex = 188
        Me.txt_NumInputSlots.Text = "12"
        Me.txt_NumInputSlots.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 14)
        Me.Label4.TabIndex = 187
        Me.Label4.Text = "First input slot"
        '
        'txt_FirstInputSlot
        '
        Me.txt_FirstInputSlot.ArrowsIncrement = 1.0R
        Me.txt_FirstInputSlot.BackColor = System.Drawing.Color.MintCream
        Me.txt_FirstInputSlot.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_FirstInputSlot.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_FirstInputSlot.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FirstInputSlot.ForeColor = System.Drawing.Color.Black
        Me.txt_FirstInputSlot.Increment = 0.2R
        Me.txt_FirstInputSlot.Location = New System.Drawing.Point(127, 23)
        Me.txt_FirstInputSlot.MaxValue = 990.0R
        Me.txt_FirstInputSlot.MinValue = -1.0R
        Me.txt_FirstInputSlot.Multiline = True
        Me.txt_FirstInputSlot.Name = "txt_FirstInputSlot"
        Me.txt_FirstInputSlot.NumericValue = -1.0R
        Me.txt_FirstInputSlot.NumericValueInteger = -1
        Me.txt_FirstInputSlot.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_FirstInputSlot.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_FirstInputSlot.RoundingStep = 0.0R
        Me.txt_FirstInputSlot.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_FirstInputSlot.Size = New System.Drawing.Size(38, 17)
        Me.txt_FirstInputSlot.SuppressZeros = True
        Me.txt_FirstInputSlot.TabIndex = 185
        Me.txt_FirstInputSlot.Text = "-1"
        Me.txt_FirstInputSlot.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_File, Me.Menu_Tools, Me.Menu_Help, Me.Menu_About})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(472, 24)
        Me.MenuStrip1.TabIndex = 211
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Menu_File
        '
        Me.Menu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_File_Exit})
        Me.Menu_File.Name = "Menu_File"
        Me.Menu_File.Size = New System.Drawing.Size(37, 20)
        Me.Menu_File.Text = "File"
        '
        'Menu_File_Exit
        '
        Me.Menu_File_Exit.Name = "Menu_File_Exit"
        Me.Menu_File_Exit.Size = New System.Drawing.Size(92, 22)
        Me.Menu_File_Exit.Text = "Exit"
        '
        'Menu_Tools
        '
        Me.Menu_Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Tools_RadiationEnergy, Me.Menu_Tools_ShowAnalogGauge})
        Me.Menu_Tools.Name = "Menu_Tools"
        Me.Menu_Tools.Size = New System.Drawing.Size(47, 20)
        Me.Menu_Tools.Text = "Tools"
        '
        'Menu_Tools_RadiationEnergy
        '
        Me.Menu_Tools_RadiationEnergy.Enabled = False
        Me.Menu_Tools_RadiationEnergy.Name = "Menu_Tools_RadiationEnergy"
        Me.Menu_Tools_RadiationEnergy.Size = New System.Drawing.Size(237, 22)
        Me.Menu_Tools_RadiationEnergy.Text = "Radiation Energy and Materials"
        '
        'Menu_Tools_ShowAnalogGauge
        '
        Me.Menu_Tools_ShowAnalogGauge.Name = "Menu_Tools_ShowAnalogGauge"
        Me.Menu_Tools_ShowAnalogGauge.Size = New System.Drawing.Size(237, 22)
        Me.Menu_Tools_ShowAnalogGauge.Text = "Show analog gauge"
        '
        'Menu_Help
        '
        Me.Menu_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Help_ProgramHelp, Me.ToolStripSeparator2, Me.Menu_Help_RadioactiveSamples, Me.Menu_Help_RadiationScales, Me.Menu_Help_AmbientalRadiation, Me.Menu_Help_Isotopes, Me.ToolStripSeparator3, Me.Menu_Help_Procedures})
        Me.Menu_Help.Name = "Menu_Help"
        Me.Menu_Help.Size = New System.Drawing.Size(44, 20)
        Me.Menu_Help.Text = "Help"
        '
        'Menu_Help_ProgramHelp
        '
        Me.Menu_Help_ProgramHelp.Name = "Menu_Help_ProgramHelp"
        Me.Menu_Help_ProgramHelp.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_ProgramHelp.Text = "Program help"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(178, 6)
        '
        'Menu_Help_RadioactiveSamples
        '
        Me.Menu_Help_RadioactiveSamples.Name = "Menu_Help_RadioactiveSamples"
        Me.Menu_Help_RadioactiveSamples.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_RadioactiveSamples.Text = "Radioactive samples"
        '
        'Menu_Help_RadiationScales
        '
        Me.Menu_Help_RadiationScales.Name = "Menu_Help_RadiationScales"
        Me.Menu_Help_RadiationScales.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_RadiationScales.Text = "Radiation scales"
        '
        'Menu_Help_AmbientalRadiation
        '
        Me.Menu_Help_AmbientalRadiation.Name = "Menu_Help_AmbientalRadiation"
        Me.Menu_Help_AmbientalRadiation.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_AmbientalRadiation.Text = "Ambiental radiation"
        '
        'Menu_Help_Isotopes
        '
        Me.Menu_Help_Isotopes.Name = "Menu_Help_Isotopes"
        Me.Menu_Help_Isotopes.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_Isotopes.Text = "Isotopes"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(178, 6)
        '
        'Menu_Help_Procedures
        '
        Me.Menu_Help_Procedures.Name = "Menu_Help_Procedures"
        Me.Menu_Help_Procedures.Size = New System.Drawing.Size(181, 22)
        Me.Menu_Help_Procedures.Text = "Procedures"
        '
        'Menu_About
        '
        Me.Menu_About.Name = "Menu_About"
        Me.Menu_About.Size = New System.Drawing.Size(52, 20)
        Me.Menu_About.Text = "About"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Open, Me.ToolStripButton_SavePSN, Me.ToolStripButton_OpenHelicord})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(472, 25)
        Me.ToolStrip1.TabIndex = 212
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton_Open
        '
        Me.ToolStripButton_Open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_Open.Name = "ToolStripButton_Open"
        Me.ToolStripButton_Open.Size = New System.Drawing.Size(84, 22)
        Me.ToolStripButton_Open.Text = "Open PSN file"
        Me.ToolStripButton_Open.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'ToolStripButton_SavePSN
        '
        Me.ToolStripButton_SavePSN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_SavePSN.Name = "ToolStripButton_SavePSN"
        Me.ToolStripButton_SavePSN.Size = New System.Drawing.Size(79, 22)
        Me.ToolStripButton_SavePSN.Text = "Save PSN file"
        Me.ToolStripButton_SavePSN.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'ToolStripButton_OpenHelicord
        '
        Me.ToolStripButton_OpenHelicord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_OpenHelicord.Name = "ToolStripButton_OpenHelicord"
        Me.ToolStripButton_OpenHelicord.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripButton_OpenHelicord.Text = "Open helicord"
        Me.ToolStripButton_OpenHelicord.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(472, 446)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox_MasterProps)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(480, 480)
        Me.Name = "Form1"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CalvaRix"
        Me.GroupBox_MasterProps.ResumeLayout(False)
        Me.GroupBox_MasterProps.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox_MasterProps As System.Windows.Forms.GroupBox
    Friend WithEvents txt_CommSpeed As CalvaRix.MyTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Name As CalvaRix.MyTextBox
    Friend WithEvents btn_Validate As CalvaRix.MyButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lbl_ErrorRate As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lbl_RepeatFrequency As System.Windows.Forms.Label
    Friend WithEvents chk_FastDataExchange As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Report As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_ChangeSpeed As CalvaRix.MyTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_PollingTime As CalvaRix.MyTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_NumInputSlots As CalvaRix.MyTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_FirstInputSlot As CalvaRix.MyTextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Menu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_File_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Tools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Tools_RadiationEnergy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Tools_ShowAnalogGauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_ProgramHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menu_Help_RadioactiveSamples As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_RadiationScales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_AmbientalRadiation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_Isotopes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menu_Help_Procedures As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_SavePSN As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_OpenHelicord As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Open As System.Windows.Forms.ToolStripButton

End Class
