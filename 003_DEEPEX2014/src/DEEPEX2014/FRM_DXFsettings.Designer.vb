Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DXFsettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DXFsettings))
        Me.ButtonAccept = New System.Windows.Forms.Button()
        Me.CheckBoxSupportVertSpacingDS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallLengthsDS = New System.Windows.Forms.CheckBox()
        Me.TabControlSettings = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxDistanceBetweenWallsDS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElemElevationsDS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElemLengthsDS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSupportElevationsDS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElevationsDS = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxTxtHtDS = New System.Windows.Forms.TextBox()
        Me.ComboBoxScaleDS = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxNumElements = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBoxDimsWallView = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxTxtHtWall = New System.Windows.Forms.TextBox()
        Me.ComboBoxScaleWall = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBoxSketchColumns = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxWallElemElevationsSketch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElemLengthsSketch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSupportElevationsSketch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElevationsSketch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSupportVertSpacingSketch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallLengthsSketch = New System.Windows.Forms.CheckBox()
        Me.GroupBoxSketchScale = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxTxtHtSketch = New System.Windows.Forms.TextBox()
        Me.ComboBoxScaleSketch = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxWallElemElevationsPres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElemLengthsPres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSupportElevationsPres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallElevationsPres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSupportVertSpacingPres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWallLengthsPres = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxTxtHtPressure = New System.Windows.Forms.TextBox()
        Me.ComboBoxScalePressure = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonImportSettings = New System.Windows.Forms.Button()
        Me.ButtonExportSettings = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxTiebackPartialAsText = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShowSupportLabels = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDimVertHorizontal = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDimVertAutoRotate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDimTextInline = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxUseCustomFont = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxFontsDxf = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxFontsInternal = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ButtonLayerExport = New System.Windows.Forms.Button()
        Me.ButtonLayerImport = New System.Windows.Forms.Button()
        Me.ListViewLayers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageListLayerColors = New System.Windows.Forms.ImageList(Me.components)
        Me.ComboBoxViewLayerSelector = New System.Windows.Forms.ComboBox()
        Me.TabControlSettings.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxSketchScale.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonAccept
        '
        Me.ButtonAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonAccept.Location = New System.Drawing.Point(437, 18)
        Me.ButtonAccept.Name = "ButtonAccept"
        Me.ButtonAccept.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAccept.TabIndex = 0
        Me.ButtonAccept.Text = "OK"
        Me.ButtonAccept.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportVertSpacingDS
        '
        Me.CheckBoxSupportVertSpacingDS.AutoSize = True
        Me.CheckBoxSupportVertSpacingDS.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxSupportVertSpacingDS.Name = "CheckBoxSupportVertSpacingDS"
        Me.CheckBoxSupportVertSpacingDS.Size = New System.Drawing.Size(168, 17)
        Me.CheckBoxSupportVertSpacingDS.TabIndex = 2
        Me.CheckBoxSupportVertSpacingDS.Tag = "setSupportVertSpacingDS"
        Me.CheckBoxSupportVertSpacingDS.Text = "Show vertical support spacing"
        Me.CheckBoxSupportVertSpacingDS.UseVisualStyleBackColor = True
        '
        'CheckBoxWallLengthsDS
        '
        Me.CheckBoxWallLengthsDS.AutoSize = True
        Me.CheckBoxWallLengthsDS.Location = New System.Drawing.Point(6, 65)
        Me.CheckBoxWallLengthsDS.Name = "CheckBoxWallLengthsDS"
        Me.CheckBoxWallLengthsDS.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxWallLengthsDS.TabIndex = 3
        Me.CheckBoxWallLengthsDS.Tag = "setWallLengthsDS"
        Me.CheckBoxWallLengthsDS.Text = "Show wall lengths"
        Me.CheckBoxWallLengthsDS.UseVisualStyleBackColor = True
        '
        'TabControlSettings
        '
        Me.TabControlSettings.Controls.Add(Me.TabPage2)
        Me.TabControlSettings.Controls.Add(Me.TabPage3)
        Me.TabControlSettings.Controls.Add(Me.TabPage4)
        Me.TabControlSettings.Controls.Add(Me.TabPage6)
        Me.TabControlSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlSettings.Location = New System.Drawing.Point(0, 0)
        Me.TabControlSettings.Name = "TabControlSettings"
        Me.TabControlSettings.SelectedIndex = 0
        Me.TabControlSettings.Size = New System.Drawing.Size(330, 447)
        Me.TabControlSettings.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(322, 421)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Design Section"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxDistanceBetweenWallsDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxWallElemElevationsDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxWallElemLengthsDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSupportElevationsDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxWallElevationsDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSupportVertSpacingDS)
        Me.GroupBox1.Controls.Add(Me.CheckBoxWallLengthsDS)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 114)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 206)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dimensioning"
        '
        'CheckBoxDistanceBetweenWallsDS
        '
        Me.CheckBoxDistanceBetweenWallsDS.AutoSize = True
        Me.CheckBoxDistanceBetweenWallsDS.Location = New System.Drawing.Point(6, 167)
        Me.CheckBoxDistanceBetweenWallsDS.Name = "CheckBoxDistanceBetweenWallsDS"
        Me.CheckBoxDistanceBetweenWallsDS.Size = New System.Drawing.Size(166, 17)
        Me.CheckBoxDistanceBetweenWallsDS.TabIndex = 7
        Me.CheckBoxDistanceBetweenWallsDS.Tag = "setDistanceBetweenWallsDS"
        Me.CheckBoxDistanceBetweenWallsDS.Text = "Show distance between walls"
        Me.CheckBoxDistanceBetweenWallsDS.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElemElevationsDS
        '
        Me.CheckBoxWallElemElevationsDS.AutoSize = True
        Me.CheckBoxWallElemElevationsDS.Location = New System.Drawing.Point(6, 134)
        Me.CheckBoxWallElemElevationsDS.Name = "CheckBoxWallElemElevationsDS"
        Me.CheckBoxWallElemElevationsDS.Size = New System.Drawing.Size(170, 17)
        Me.CheckBoxWallElemElevationsDS.TabIndex = 7
        Me.CheckBoxWallElemElevationsDS.Tag = "setWallElemElevationsDS"
        Me.CheckBoxWallElemElevationsDS.Text = "Show wall elements elevations"
        Me.CheckBoxWallElemElevationsDS.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElemLengthsDS
        '
        Me.CheckBoxWallElemLengthsDS.AutoSize = True
        Me.CheckBoxWallElemLengthsDS.Location = New System.Drawing.Point(6, 111)
        Me.CheckBoxWallElemLengthsDS.Name = "CheckBoxWallElemLengthsDS"
        Me.CheckBoxWallElemLengthsDS.Size = New System.Drawing.Size(156, 17)
        Me.CheckBoxWallElemLengthsDS.TabIndex = 6
        Me.CheckBoxWallElemLengthsDS.Tag = "setWallElemLengthsDS"
        Me.CheckBoxWallElemLengthsDS.Text = "Show wall elements lengths"
        Me.CheckBoxWallElemLengthsDS.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportElevationsDS
        '
        Me.CheckBoxSupportElevationsDS.AutoSize = True
        Me.CheckBoxSupportElevationsDS.Location = New System.Drawing.Point(6, 42)
        Me.CheckBoxSupportElevationsDS.Name = "CheckBoxSupportElevationsDS"
        Me.CheckBoxSupportElevationsDS.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxSupportElevationsDS.TabIndex = 5
        Me.CheckBoxSupportElevationsDS.Tag = "setSupportElevationsDS"
        Me.CheckBoxSupportElevationsDS.Text = "Show support elevations"
        Me.CheckBoxSupportElevationsDS.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElevationsDS
        '
        Me.CheckBoxWallElevationsDS.AutoSize = True
        Me.CheckBoxWallElevationsDS.Location = New System.Drawing.Point(6, 88)
        Me.CheckBoxWallElevationsDS.Name = "CheckBoxWallElevationsDS"
        Me.CheckBoxWallElevationsDS.Size = New System.Drawing.Size(125, 17)
        Me.CheckBoxWallElevationsDS.TabIndex = 4
        Me.CheckBoxWallElevationsDS.Tag = "setWallElevationsDS"
        Me.CheckBoxWallElevationsDS.Text = "Show wall elevations"
        Me.CheckBoxWallElevationsDS.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextBoxTxtHtDS)
        Me.GroupBox2.Controls.Add(Me.ComboBoxScaleDS)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 96)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Design Section Scale"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Text height"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Drawing scale"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxTxtHtDS
        '
        Me.TextBoxTxtHtDS.Location = New System.Drawing.Point(98, 48)
        Me.TextBoxTxtHtDS.Name = "TextBoxTxtHtDS"
        Me.TextBoxTxtHtDS.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxTxtHtDS.TabIndex = 1
        '
        'ComboBoxScaleDS
        '
        Me.ComboBoxScaleDS.FormattingEnabled = True
        Me.ComboBoxScaleDS.Location = New System.Drawing.Point(98, 20)
        Me.ComboBoxScaleDS.Name = "ComboBoxScaleDS"
        Me.ComboBoxScaleDS.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxScaleDS.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(322, 421)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Wall Sections"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ComboBoxNumElements)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.CheckBoxDimsWallView)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 114)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(306, 86)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Dimensioning"
        '
        'ComboBoxNumElements
        '
        Me.ComboBoxNumElements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNumElements.Enabled = False
        Me.ComboBoxNumElements.FormattingEnabled = True
        Me.ComboBoxNumElements.Location = New System.Drawing.Point(200, 42)
        Me.ComboBoxNumElements.Name = "ComboBoxNumElements"
        Me.ComboBoxNumElements.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxNumElements.TabIndex = 6
        Me.ComboBoxNumElements.Visible = False
        '
        'Label9
        '
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(12, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(182, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Number of Wall Elements in View"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label9.Visible = False
        '
        'CheckBoxDimsWallView
        '
        Me.CheckBoxDimsWallView.AutoSize = True
        Me.CheckBoxDimsWallView.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxDimsWallView.Name = "CheckBoxDimsWallView"
        Me.CheckBoxDimsWallView.Size = New System.Drawing.Size(129, 17)
        Me.CheckBoxDimsWallView.TabIndex = 2
        Me.CheckBoxDimsWallView.Tag = "setDimsWallView"
        Me.CheckBoxDimsWallView.Text = "Show wall dimensions"
        Me.CheckBoxDimsWallView.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.TextBoxTxtHtWall)
        Me.GroupBox5.Controls.Add(Me.ComboBoxScaleWall)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(306, 96)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wall Section Scale"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Text height"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Drawing scale"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxTxtHtWall
        '
        Me.TextBoxTxtHtWall.Location = New System.Drawing.Point(98, 48)
        Me.TextBoxTxtHtWall.Name = "TextBoxTxtHtWall"
        Me.TextBoxTxtHtWall.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxTxtHtWall.TabIndex = 1
        '
        'ComboBoxScaleWall
        '
        Me.ComboBoxScaleWall.FormattingEnabled = True
        Me.ComboBoxScaleWall.Location = New System.Drawing.Point(98, 20)
        Me.ComboBoxScaleWall.Name = "ComboBoxScaleWall"
        Me.ComboBoxScaleWall.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxScaleWall.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox8)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBoxSketchScale)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(322, 421)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Sketch View"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label10)
        Me.GroupBox8.Controls.Add(Me.TextBoxSketchColumns)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 289)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(306, 129)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Misc"
        Me.GroupBox8.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(188, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = " Columns for all stage render"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxSketchColumns
        '
        Me.TextBoxSketchColumns.Location = New System.Drawing.Point(200, 19)
        Me.TextBoxSketchColumns.Name = "TextBoxSketchColumns"
        Me.TextBoxSketchColumns.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxSketchColumns.TabIndex = 7
        Me.TextBoxSketchColumns.Text = "3"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBoxWallElemElevationsSketch)
        Me.GroupBox4.Controls.Add(Me.CheckBoxWallElemLengthsSketch)
        Me.GroupBox4.Controls.Add(Me.CheckBoxSupportElevationsSketch)
        Me.GroupBox4.Controls.Add(Me.CheckBoxWallElevationsSketch)
        Me.GroupBox4.Controls.Add(Me.CheckBoxSupportVertSpacingSketch)
        Me.GroupBox4.Controls.Add(Me.CheckBoxWallLengthsSketch)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 114)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(306, 168)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dimensioning"
        '
        'CheckBoxWallElemElevationsSketch
        '
        Me.CheckBoxWallElemElevationsSketch.AutoSize = True
        Me.CheckBoxWallElemElevationsSketch.Location = New System.Drawing.Point(6, 134)
        Me.CheckBoxWallElemElevationsSketch.Name = "CheckBoxWallElemElevationsSketch"
        Me.CheckBoxWallElemElevationsSketch.Size = New System.Drawing.Size(170, 17)
        Me.CheckBoxWallElemElevationsSketch.TabIndex = 9
        Me.CheckBoxWallElemElevationsSketch.Tag = "setWallElemElevationsSketch"
        Me.CheckBoxWallElemElevationsSketch.Text = "Show wall elements elevations"
        Me.CheckBoxWallElemElevationsSketch.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElemLengthsSketch
        '
        Me.CheckBoxWallElemLengthsSketch.AutoSize = True
        Me.CheckBoxWallElemLengthsSketch.Location = New System.Drawing.Point(6, 111)
        Me.CheckBoxWallElemLengthsSketch.Name = "CheckBoxWallElemLengthsSketch"
        Me.CheckBoxWallElemLengthsSketch.Size = New System.Drawing.Size(156, 17)
        Me.CheckBoxWallElemLengthsSketch.TabIndex = 8
        Me.CheckBoxWallElemLengthsSketch.Tag = "setWallElemLengthsSketch"
        Me.CheckBoxWallElemLengthsSketch.Text = "Show wall elements lengths"
        Me.CheckBoxWallElemLengthsSketch.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportElevationsSketch
        '
        Me.CheckBoxSupportElevationsSketch.AutoSize = True
        Me.CheckBoxSupportElevationsSketch.Location = New System.Drawing.Point(6, 42)
        Me.CheckBoxSupportElevationsSketch.Name = "CheckBoxSupportElevationsSketch"
        Me.CheckBoxSupportElevationsSketch.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxSupportElevationsSketch.TabIndex = 5
        Me.CheckBoxSupportElevationsSketch.Tag = "setSupportElevationsSketch"
        Me.CheckBoxSupportElevationsSketch.Text = "Show support elevations"
        Me.CheckBoxSupportElevationsSketch.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElevationsSketch
        '
        Me.CheckBoxWallElevationsSketch.AutoSize = True
        Me.CheckBoxWallElevationsSketch.Location = New System.Drawing.Point(6, 88)
        Me.CheckBoxWallElevationsSketch.Name = "CheckBoxWallElevationsSketch"
        Me.CheckBoxWallElevationsSketch.Size = New System.Drawing.Size(125, 17)
        Me.CheckBoxWallElevationsSketch.TabIndex = 4
        Me.CheckBoxWallElevationsSketch.Tag = "setWallElevationsSketch"
        Me.CheckBoxWallElevationsSketch.Text = "Show wall elevations"
        Me.CheckBoxWallElevationsSketch.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportVertSpacingSketch
        '
        Me.CheckBoxSupportVertSpacingSketch.AutoSize = True
        Me.CheckBoxSupportVertSpacingSketch.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxSupportVertSpacingSketch.Name = "CheckBoxSupportVertSpacingSketch"
        Me.CheckBoxSupportVertSpacingSketch.Size = New System.Drawing.Size(168, 17)
        Me.CheckBoxSupportVertSpacingSketch.TabIndex = 2
        Me.CheckBoxSupportVertSpacingSketch.Tag = "setSupportVertSpacingSketch"
        Me.CheckBoxSupportVertSpacingSketch.Text = "Show vertical support spacing"
        Me.CheckBoxSupportVertSpacingSketch.UseVisualStyleBackColor = True
        '
        'CheckBoxWallLengthsSketch
        '
        Me.CheckBoxWallLengthsSketch.AutoSize = True
        Me.CheckBoxWallLengthsSketch.Location = New System.Drawing.Point(6, 65)
        Me.CheckBoxWallLengthsSketch.Name = "CheckBoxWallLengthsSketch"
        Me.CheckBoxWallLengthsSketch.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxWallLengthsSketch.TabIndex = 3
        Me.CheckBoxWallLengthsSketch.Tag = "setWallLengthsSketch"
        Me.CheckBoxWallLengthsSketch.Text = "Show wall lengths"
        Me.CheckBoxWallLengthsSketch.UseVisualStyleBackColor = True
        '
        'GroupBoxSketchScale
        '
        Me.GroupBoxSketchScale.Controls.Add(Me.Label3)
        Me.GroupBoxSketchScale.Controls.Add(Me.Label4)
        Me.GroupBoxSketchScale.Controls.Add(Me.TextBoxTxtHtSketch)
        Me.GroupBoxSketchScale.Controls.Add(Me.ComboBoxScaleSketch)
        Me.GroupBoxSketchScale.Location = New System.Drawing.Point(8, 12)
        Me.GroupBoxSketchScale.Name = "GroupBoxSketchScale"
        Me.GroupBoxSketchScale.Size = New System.Drawing.Size(306, 96)
        Me.GroupBoxSketchScale.TabIndex = 1
        Me.GroupBoxSketchScale.TabStop = False
        Me.GroupBoxSketchScale.Text = "Sketch View Scale"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Text height"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Drawing scale"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxTxtHtSketch
        '
        Me.TextBoxTxtHtSketch.Location = New System.Drawing.Point(98, 47)
        Me.TextBoxTxtHtSketch.Name = "TextBoxTxtHtSketch"
        Me.TextBoxTxtHtSketch.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxTxtHtSketch.TabIndex = 4
        '
        'ComboBoxScaleSketch
        '
        Me.ComboBoxScaleSketch.FormattingEnabled = True
        Me.ComboBoxScaleSketch.Location = New System.Drawing.Point(98, 20)
        Me.ComboBoxScaleSketch.Name = "ComboBoxScaleSketch"
        Me.ComboBoxScaleSketch.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxScaleSketch.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox10)
        Me.TabPage6.Controls.Add(Me.GroupBox9)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(322, 421)
        Me.TabPage6.TabIndex = 4
        Me.TabPage6.Text = "Pressures View"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CheckBoxWallElemElevationsPres)
        Me.GroupBox10.Controls.Add(Me.CheckBoxWallElemLengthsPres)
        Me.GroupBox10.Controls.Add(Me.CheckBoxSupportElevationsPres)
        Me.GroupBox10.Controls.Add(Me.CheckBoxWallElevationsPres)
        Me.GroupBox10.Controls.Add(Me.CheckBoxSupportVertSpacingPres)
        Me.GroupBox10.Controls.Add(Me.CheckBoxWallLengthsPres)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 114)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(306, 168)
        Me.GroupBox10.TabIndex = 6
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Dimensioning"
        '
        'CheckBoxWallElemElevationsPres
        '
        Me.CheckBoxWallElemElevationsPres.AutoSize = True
        Me.CheckBoxWallElemElevationsPres.Location = New System.Drawing.Point(6, 134)
        Me.CheckBoxWallElemElevationsPres.Name = "CheckBoxWallElemElevationsPres"
        Me.CheckBoxWallElemElevationsPres.Size = New System.Drawing.Size(170, 17)
        Me.CheckBoxWallElemElevationsPres.TabIndex = 9
        Me.CheckBoxWallElemElevationsPres.Tag = "setWallElemElevationsPres"
        Me.CheckBoxWallElemElevationsPres.Text = "Show wall elements elevations"
        Me.CheckBoxWallElemElevationsPres.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElemLengthsPres
        '
        Me.CheckBoxWallElemLengthsPres.AutoSize = True
        Me.CheckBoxWallElemLengthsPres.Location = New System.Drawing.Point(6, 111)
        Me.CheckBoxWallElemLengthsPres.Name = "CheckBoxWallElemLengthsPres"
        Me.CheckBoxWallElemLengthsPres.Size = New System.Drawing.Size(156, 17)
        Me.CheckBoxWallElemLengthsPres.TabIndex = 8
        Me.CheckBoxWallElemLengthsPres.Tag = "setWallElemLengthsPres"
        Me.CheckBoxWallElemLengthsPres.Text = "Show wall elements lengths"
        Me.CheckBoxWallElemLengthsPres.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportElevationsPres
        '
        Me.CheckBoxSupportElevationsPres.AutoSize = True
        Me.CheckBoxSupportElevationsPres.Location = New System.Drawing.Point(6, 42)
        Me.CheckBoxSupportElevationsPres.Name = "CheckBoxSupportElevationsPres"
        Me.CheckBoxSupportElevationsPres.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxSupportElevationsPres.TabIndex = 5
        Me.CheckBoxSupportElevationsPres.Tag = "setSupportElevationsPres"
        Me.CheckBoxSupportElevationsPres.Text = "Show support elevations"
        Me.CheckBoxSupportElevationsPres.UseVisualStyleBackColor = True
        '
        'CheckBoxWallElevationsPres
        '
        Me.CheckBoxWallElevationsPres.AutoSize = True
        Me.CheckBoxWallElevationsPres.Location = New System.Drawing.Point(6, 88)
        Me.CheckBoxWallElevationsPres.Name = "CheckBoxWallElevationsPres"
        Me.CheckBoxWallElevationsPres.Size = New System.Drawing.Size(125, 17)
        Me.CheckBoxWallElevationsPres.TabIndex = 4
        Me.CheckBoxWallElevationsPres.Tag = "setWallElevationsPres"
        Me.CheckBoxWallElevationsPres.Text = "Show wall elevations"
        Me.CheckBoxWallElevationsPres.UseVisualStyleBackColor = True
        '
        'CheckBoxSupportVertSpacingPres
        '
        Me.CheckBoxSupportVertSpacingPres.AutoSize = True
        Me.CheckBoxSupportVertSpacingPres.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxSupportVertSpacingPres.Name = "CheckBoxSupportVertSpacingPres"
        Me.CheckBoxSupportVertSpacingPres.Size = New System.Drawing.Size(168, 17)
        Me.CheckBoxSupportVertSpacingPres.TabIndex = 2
        Me.CheckBoxSupportVertSpacingPres.Tag = "setSupportVertSpacingPres"
        Me.CheckBoxSupportVertSpacingPres.Text = "Show vertical support spacing"
        Me.CheckBoxSupportVertSpacingPres.UseVisualStyleBackColor = True
        '
        'CheckBoxWallLengthsPres
        '
        Me.CheckBoxWallLengthsPres.AutoSize = True
        Me.CheckBoxWallLengthsPres.Location = New System.Drawing.Point(6, 65)
        Me.CheckBoxWallLengthsPres.Name = "CheckBoxWallLengthsPres"
        Me.CheckBoxWallLengthsPres.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxWallLengthsPres.TabIndex = 3
        Me.CheckBoxWallLengthsPres.Tag = "setWallLengthsPres"
        Me.CheckBoxWallLengthsPres.Text = "Show wall lengths"
        Me.CheckBoxWallLengthsPres.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label11)
        Me.GroupBox9.Controls.Add(Me.Label12)
        Me.GroupBox9.Controls.Add(Me.TextBoxTxtHtPressure)
        Me.GroupBox9.Controls.Add(Me.ComboBoxScalePressure)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(306, 96)
        Me.GroupBox9.TabIndex = 3
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Pressures View Scale"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Text height"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Drawing scale"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxTxtHtPressure
        '
        Me.TextBoxTxtHtPressure.Location = New System.Drawing.Point(98, 48)
        Me.TextBoxTxtHtPressure.Name = "TextBoxTxtHtPressure"
        Me.TextBoxTxtHtPressure.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxTxtHtPressure.TabIndex = 1
        '
        'ComboBoxScalePressure
        '
        Me.ComboBoxScalePressure.FormattingEnabled = True
        Me.ComboBoxScalePressure.Location = New System.Drawing.Point(98, 20)
        Me.ComboBoxScalePressure.Name = "ComboBoxScalePressure"
        Me.ComboBoxScalePressure.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxScalePressure.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonImportSettings)
        Me.Panel1.Controls.Add(Me.ButtonExportSettings)
        Me.Panel1.Controls.Add(Me.ButtonAccept)
        Me.Panel1.Controls.Add(Me.ButtonCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 447)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(605, 53)
        Me.Panel1.TabIndex = 5
        '
        'ButtonImportSettings
        '
        Me.ButtonImportSettings.Location = New System.Drawing.Point(13, 18)
        Me.ButtonImportSettings.Name = "ButtonImportSettings"
        Me.ButtonImportSettings.Size = New System.Drawing.Size(115, 23)
        Me.ButtonImportSettings.TabIndex = 3
        Me.ButtonImportSettings.Text = "Import Settings"
        Me.ButtonImportSettings.UseVisualStyleBackColor = True
        '
        'ButtonExportSettings
        '
        Me.ButtonExportSettings.Location = New System.Drawing.Point(143, 18)
        Me.ButtonExportSettings.Name = "ButtonExportSettings"
        Me.ButtonExportSettings.Size = New System.Drawing.Size(114, 23)
        Me.ButtonExportSettings.TabIndex = 2
        Me.ButtonExportSettings.Text = "Export Settings"
        Me.ButtonExportSettings.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(518, 18)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControlSettings)
        Me.SplitContainer1.Size = New System.Drawing.Size(605, 447)
        Me.SplitContainer1.SplitterDistance = 271
        Me.SplitContainer1.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(271, 447)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(263, 421)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBoxTiebackPartialAsText)
        Me.GroupBox7.Controls.Add(Me.CheckBoxShowSupportLabels)
        Me.GroupBox7.Controls.Add(Me.CheckBoxDimVertHorizontal)
        Me.GroupBox7.Controls.Add(Me.CheckBoxDimVertAutoRotate)
        Me.GroupBox7.Controls.Add(Me.CheckBoxDimTextInline)
        Me.GroupBox7.Location = New System.Drawing.Point(9, 156)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(248, 164)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "General Dimensioning Settings"
        '
        'CheckBoxTiebackPartialAsText
        '
        Me.CheckBoxTiebackPartialAsText.AutoSize = True
        Me.CheckBoxTiebackPartialAsText.Location = New System.Drawing.Point(6, 115)
        Me.CheckBoxTiebackPartialAsText.Name = "CheckBoxTiebackPartialAsText"
        Me.CheckBoxTiebackPartialAsText.Size = New System.Drawing.Size(185, 17)
        Me.CheckBoxTiebackPartialAsText.TabIndex = 11
        Me.CheckBoxTiebackPartialAsText.Tag = "setTiebackPartialAsText"
        Me.CheckBoxTiebackPartialAsText.Text = "Tieback partial dimensions as text"
        Me.CheckBoxTiebackPartialAsText.UseVisualStyleBackColor = True
        '
        'CheckBoxShowSupportLabels
        '
        Me.CheckBoxShowSupportLabels.AutoSize = True
        Me.CheckBoxShowSupportLabels.Location = New System.Drawing.Point(6, 92)
        Me.CheckBoxShowSupportLabels.Name = "CheckBoxShowSupportLabels"
        Me.CheckBoxShowSupportLabels.Size = New System.Drawing.Size(121, 17)
        Me.CheckBoxShowSupportLabels.TabIndex = 11
        Me.CheckBoxShowSupportLabels.Tag = "setShowSupportLabels"
        Me.CheckBoxShowSupportLabels.Text = "Show support labels"
        Me.CheckBoxShowSupportLabels.UseVisualStyleBackColor = True
        '
        'CheckBoxDimVertHorizontal
        '
        Me.CheckBoxDimVertHorizontal.AutoSize = True
        Me.CheckBoxDimVertHorizontal.Location = New System.Drawing.Point(6, 69)
        Me.CheckBoxDimVertHorizontal.Name = "CheckBoxDimVertHorizontal"
        Me.CheckBoxDimVertHorizontal.Size = New System.Drawing.Size(179, 17)
        Me.CheckBoxDimVertHorizontal.TabIndex = 10
        Me.CheckBoxDimVertHorizontal.Tag = "setDimVertHorizontal"
        Me.CheckBoxDimVertHorizontal.Text = "Vertical dimension text horizontal"
        Me.CheckBoxDimVertHorizontal.UseVisualStyleBackColor = True
        '
        'CheckBoxDimVertAutoRotate
        '
        Me.CheckBoxDimVertAutoRotate.AutoSize = True
        Me.CheckBoxDimVertAutoRotate.Location = New System.Drawing.Point(6, 46)
        Me.CheckBoxDimVertAutoRotate.Name = "CheckBoxDimVertAutoRotate"
        Me.CheckBoxDimVertAutoRotate.Size = New System.Drawing.Size(205, 17)
        Me.CheckBoxDimVertAutoRotate.TabIndex = 9
        Me.CheckBoxDimVertAutoRotate.Tag = "setDimVertAutoRotate"
        Me.CheckBoxDimVertAutoRotate.Text = "Vertical dimension text autorotate to fit"
        Me.CheckBoxDimVertAutoRotate.UseVisualStyleBackColor = True
        '
        'CheckBoxDimTextInline
        '
        Me.CheckBoxDimTextInline.AutoSize = True
        Me.CheckBoxDimTextInline.Location = New System.Drawing.Point(6, 23)
        Me.CheckBoxDimTextInline.Name = "CheckBoxDimTextInline"
        Me.CheckBoxDimTextInline.Size = New System.Drawing.Size(144, 17)
        Me.CheckBoxDimTextInline.TabIndex = 8
        Me.CheckBoxDimTextInline.Tag = "setDimTextInline"
        Me.CheckBoxDimTextInline.Text = "Dimension text inside line"
        Me.CheckBoxDimTextInline.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxUseCustomFont)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFontsDxf)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFontsInternal)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 138)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fonts"
        '
        'CheckBoxUseCustomFont
        '
        Me.CheckBoxUseCustomFont.AutoSize = True
        Me.CheckBoxUseCustomFont.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxUseCustomFont.Location = New System.Drawing.Point(135, 50)
        Me.CheckBoxUseCustomFont.Name = "CheckBoxUseCustomFont"
        Me.CheckBoxUseCustomFont.Size = New System.Drawing.Size(107, 17)
        Me.CheckBoxUseCustomFont.TabIndex = 7
        Me.CheckBoxUseCustomFont.Tag = "setUseCustomFont"
        Me.CheckBoxUseCustomFont.Text = "Use Custom Font"
        Me.CheckBoxUseCustomFont.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(12, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "DXF export font"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label6.Visible = False
        '
        'ComboBoxFontsDxf
        '
        Me.ComboBoxFontsDxf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontsDxf.Enabled = False
        Me.ComboBoxFontsDxf.FormattingEnabled = True
        Me.ComboBoxFontsDxf.Location = New System.Drawing.Point(110, 86)
        Me.ComboBoxFontsDxf.Name = "ComboBoxFontsDxf"
        Me.ComboBoxFontsDxf.Size = New System.Drawing.Size(132, 21)
        Me.ComboBoxFontsDxf.TabIndex = 5
        Me.ComboBoxFontsDxf.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Drawing Font"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ComboBoxFontsInternal
        '
        Me.ComboBoxFontsInternal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontsInternal.FormattingEnabled = True
        Me.ComboBoxFontsInternal.Location = New System.Drawing.Point(110, 23)
        Me.ComboBoxFontsInternal.Name = "ComboBoxFontsInternal"
        Me.ComboBoxFontsInternal.Size = New System.Drawing.Size(132, 21)
        Me.ComboBoxFontsInternal.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ButtonLayerExport)
        Me.TabPage5.Controls.Add(Me.ButtonLayerImport)
        Me.TabPage5.Controls.Add(Me.ListViewLayers)
        Me.TabPage5.Controls.Add(Me.ComboBoxViewLayerSelector)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(263, 421)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Layer Definitions"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ButtonLayerExport
        '
        Me.ButtonLayerExport.Location = New System.Drawing.Point(141, 326)
        Me.ButtonLayerExport.Name = "ButtonLayerExport"
        Me.ButtonLayerExport.Size = New System.Drawing.Size(115, 24)
        Me.ButtonLayerExport.TabIndex = 3
        Me.ButtonLayerExport.Text = "Export Definitions..."
        Me.ButtonLayerExport.UseVisualStyleBackColor = True
        '
        'ButtonLayerImport
        '
        Me.ButtonLayerImport.Location = New System.Drawing.Point(8, 326)
        Me.ButtonLayerImport.Name = "ButtonLayerImport"
        Me.ButtonLayerImport.Size = New System.Drawing.Size(115, 24)
        Me.ButtonLayerImport.TabIndex = 2
        Me.ButtonLayerImport.Text = "Import Definitions..."
        Me.ButtonLayerImport.UseVisualStyleBackColor = True
        '
        'ListViewLayers
        '
        Me.ListViewLayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewLayers.FullRowSelect = True
        Me.ListViewLayers.GridLines = True
        Me.ListViewLayers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewLayers.Location = New System.Drawing.Point(8, 39)
        Me.ListViewLayers.MultiSelect = False
        Me.ListViewLayers.Name = "ListViewLayers"
        Me.ListViewLayers.Size = New System.Drawing.Size(248, 281)
        Me.ListViewLayers.SmallImageList = Me.ImageListLayerColors
        Me.ListViewLayers.TabIndex = 1
        Me.ListViewLayers.UseCompatibleStateImageBehavior = False
        Me.ListViewLayers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 220
        '
        'ImageListLayerColors
        '
        Me.ImageListLayerColors.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListLayerColors.ImageSize = New System.Drawing.Size(32, 16)
        Me.ImageListLayerColors.TransparentColor = System.Drawing.Color.Transparent
        '
        'ComboBoxViewLayerSelector
        '
        Me.ComboBoxViewLayerSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxViewLayerSelector.FormattingEnabled = True
        Me.ComboBoxViewLayerSelector.Location = New System.Drawing.Point(9, 12)
        Me.ComboBoxViewLayerSelector.Name = "ComboBoxViewLayerSelector"
        Me.ComboBoxViewLayerSelector.Size = New System.Drawing.Size(248, 21)
        Me.ComboBoxViewLayerSelector.TabIndex = 0
        '
        'FRM_DXFsettings
        '
        Me.AcceptButton = Me.ButtonAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(605, 500)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DXFsettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DXF View Settings"
        Me.TabControlSettings.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxSketchScale.ResumeLayout(False)
        Me.GroupBoxSketchScale.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAccept As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSupportVertSpacingDS As CheckBox
    Friend WithEvents CheckBoxWallLengthsDS As CheckBox
    Friend WithEvents TabControlSettings As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckBoxSupportElevationsDS As CheckBox
    Friend WithEvents CheckBoxWallElevationsDS As CheckBox
    Friend WithEvents GroupBoxSketchScale As GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxScaleSketch As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ComboBoxScaleDS As ComboBox
    Friend WithEvents TextBoxTxtHtDS As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxTxtHtSketch As TextBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboBoxFontsDxf As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboBoxFontsInternal As ComboBox
    Friend WithEvents CheckBoxUseCustomFont As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CheckBoxSupportElevationsSketch As CheckBox
    Friend WithEvents CheckBoxWallElevationsSketch As CheckBox
    Friend WithEvents CheckBoxSupportVertSpacingSketch As CheckBox
    Friend WithEvents CheckBoxWallLengthsSketch As CheckBox
    Friend WithEvents CheckBoxWallElemElevationsDS As CheckBox
    Friend WithEvents CheckBoxWallElemLengthsDS As CheckBox
    Friend WithEvents CheckBoxWallElemElevationsSketch As CheckBox
    Friend WithEvents CheckBoxWallElemLengthsSketch As CheckBox
    Friend WithEvents CheckBoxDistanceBetweenWallsDS As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TextBoxTxtHtWall As TextBox
    Friend WithEvents ComboBoxScaleWall As ComboBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CheckBoxDimsWallView As CheckBox
    Friend WithEvents ComboBoxNumElements As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents CheckBoxDimVertHorizontal As CheckBox
    Friend WithEvents CheckBoxDimVertAutoRotate As CheckBox
    Friend WithEvents CheckBoxDimTextInline As CheckBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents ListViewLayers As ListView
    Friend WithEvents ComboBoxViewLayerSelector As ComboBox
    Friend WithEvents ImageListLayerColors As ImageList
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBoxSketchColumns As TextBox
    Friend WithEvents ButtonLayerExport As Button
    Friend WithEvents ButtonLayerImport As Button
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TextBoxTxtHtPressure As TextBox
    Friend WithEvents ComboBoxScalePressure As ComboBox
    Friend WithEvents ButtonExportSettings As Button
    Friend WithEvents ButtonImportSettings As Button
    Friend WithEvents CheckBoxShowSupportLabels As CheckBox
    Friend WithEvents CheckBoxTiebackPartialAsText As CheckBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents CheckBoxWallElemElevationsPres As CheckBox
    Friend WithEvents CheckBoxWallElemLengthsPres As CheckBox
    Friend WithEvents CheckBoxSupportElevationsPres As CheckBox
    Friend WithEvents CheckBoxWallElevationsPres As CheckBox
    Friend WithEvents CheckBoxSupportVertSpacingPres As CheckBox
    Friend WithEvents CheckBoxWallLengthsPres As CheckBox
End Class
End Namespace
