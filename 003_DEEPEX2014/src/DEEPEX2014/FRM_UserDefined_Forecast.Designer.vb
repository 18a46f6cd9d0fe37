Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UserDefined_Forecast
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
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CBX_USER_DEFINED = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_Python_Algorithm = New System.Windows.Forms.ComboBox()
        Me.CBX_Forecast_Algorithm = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LST_Walls = New System.Windows.Forms.ListBox()
        Me.GB_TrainingInput = New System.Windows.Forms.GroupBox()
        Me.CBX_Train_X = New System.Windows.Forms.ComboBox()
        Me.CBX_Train_Y = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_Input_Stage = New System.Windows.Forms.ComboBox()
        Me.CBX_Pred_Stage = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GB_TrainingInput.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "22998962-ca12-404c-88e7-875938f987f6"
        Me.BTN_Cancel.Location = New System.Drawing.Point(554, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(534, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(20, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "a3cc7a57-ca79-4395-9460-59a304ea0521"
        Me.BTN_Ok.Location = New System.Drawing.Point(453, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(81, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 464)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(634, 31)
        Me.Panel1.TabIndex = 12
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.GroupBox6)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(634, 214)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.CheckBox2)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.CheckBox1)
        Me.GroupBox6.Controls.Add(Me.CBX_USER_DEFINED)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.CBX_Python_Algorithm)
        Me.GroupBox6.Controls.Add(Me.CBX_Forecast_Algorithm)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(598, 195)
        Me.GroupBox6.TabIndex = 62
        Me.GroupBox6.TabStop = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(375, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(176, 22)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "Use Fitted Values"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(562, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 62
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CBX_USER_DEFINED
        '
        Me.CBX_USER_DEFINED.AutoCompleteCustomSource.AddRange(New String() {"Gated recurrent unit (GRU)"})
        Me.CBX_USER_DEFINED.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_USER_DEFINED.FormattingEnabled = True
        Me.CBX_USER_DEFINED.Items.AddRange(New Object() {"Automatic", "UserDefined"})
        Me.CBX_USER_DEFINED.Location = New System.Drawing.Point(127, 19)
        Me.CBX_USER_DEFINED.Name = "CBX_USER_DEFINED"
        Me.CBX_USER_DEFINED.Size = New System.Drawing.Size(212, 21)
        Me.CBX_USER_DEFINED.TabIndex = 61
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 22)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Forecast "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Python_Algorithm
        '
        Me.CBX_Python_Algorithm.AutoCompleteCustomSource.AddRange(New String() {"Gated recurrent unit (GRU)"})
        Me.CBX_Python_Algorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Python_Algorithm.FormattingEnabled = True
        Me.CBX_Python_Algorithm.Items.AddRange(New Object() {"Gated recurrent unit (GRU)"})
        Me.CBX_Python_Algorithm.Location = New System.Drawing.Point(127, 69)
        Me.CBX_Python_Algorithm.Name = "CBX_Python_Algorithm"
        Me.CBX_Python_Algorithm.Size = New System.Drawing.Size(212, 21)
        Me.CBX_Python_Algorithm.TabIndex = 48
        '
        'CBX_Forecast_Algorithm
        '
        Me.CBX_Forecast_Algorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Forecast_Algorithm.FormattingEnabled = True
        Me.CBX_Forecast_Algorithm.Items.AddRange(New Object() {"Forecast Paired Wiith Analysis"})
        Me.CBX_Forecast_Algorithm.Location = New System.Drawing.Point(127, 124)
        Me.CBX_Forecast_Algorithm.Name = "CBX_Forecast_Algorithm"
        Me.CBX_Forecast_Algorithm.Size = New System.Drawing.Size(212, 21)
        Me.CBX_Forecast_Algorithm.TabIndex = 58
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 22)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Analysis Algorythm"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 22)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Training Type"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(127, 204)
        Me.GroupBox1.TabIndex = 47
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Wall List"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST_Walls)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(121, 185)
        Me.Panel3.TabIndex = 21
        '
        'LST_Walls
        '
        Me.LST_Walls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Walls.FormattingEnabled = True
        Me.LST_Walls.Location = New System.Drawing.Point(0, 0)
        Me.LST_Walls.Name = "LST_Walls"
        Me.LST_Walls.Size = New System.Drawing.Size(121, 185)
        Me.LST_Walls.TabIndex = 17
        '
        'GB_TrainingInput
        '
        Me.GB_TrainingInput.Controls.Add(Me.CBX_Train_X)
        Me.GB_TrainingInput.Controls.Add(Me.CBX_Train_Y)
        Me.GB_TrainingInput.Controls.Add(Me.Label2)
        Me.GB_TrainingInput.Controls.Add(Me.Label3)
        Me.GB_TrainingInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.GB_TrainingInput.Location = New System.Drawing.Point(3, 16)
        Me.GB_TrainingInput.Name = "GB_TrainingInput"
        Me.GB_TrainingInput.Size = New System.Drawing.Size(465, 144)
        Me.GB_TrainingInput.TabIndex = 61
        Me.GB_TrainingInput.TabStop = False
        Me.GB_TrainingInput.Text = "Training Input"
        Me.GB_TrainingInput.Visible = False
        '
        'CBX_Train_X
        '
        Me.CBX_Train_X.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Train_X.FormattingEnabled = True
        Me.CBX_Train_X.Location = New System.Drawing.Point(140, 29)
        Me.CBX_Train_X.Name = "CBX_Train_X"
        Me.CBX_Train_X.Size = New System.Drawing.Size(236, 21)
        Me.CBX_Train_X.TabIndex = 48
        '
        'CBX_Train_Y
        '
        Me.CBX_Train_Y.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Train_Y.FormattingEnabled = True
        Me.CBX_Train_Y.Location = New System.Drawing.Point(140, 84)
        Me.CBX_Train_Y.Name = "CBX_Train_Y"
        Me.CBX_Train_Y.Size = New System.Drawing.Size(236, 21)
        Me.CBX_Train_Y.TabIndex = 58
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 22)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Measurement Train X"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 22)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Measurement Train Y"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.CBX_Input_Stage)
        Me.GroupBox4.Controls.Add(Me.CBX_Pred_Stage)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox4.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(465, 185)
        Me.GroupBox4.TabIndex = 60
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Forecasting"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.Location = New System.Drawing.Point(53, 85)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(360, 63)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "Measured predictions are unable to forecast an individual stage. Users can only f" &
    "orecast up to three consecutive stages in sequence."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.Visible = False
        '
        'CBX_Input_Stage
        '
        Me.CBX_Input_Stage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Input_Stage.FormattingEnabled = True
        Me.CBX_Input_Stage.Location = New System.Drawing.Point(140, 29)
        Me.CBX_Input_Stage.Name = "CBX_Input_Stage"
        Me.CBX_Input_Stage.Size = New System.Drawing.Size(236, 21)
        Me.CBX_Input_Stage.TabIndex = 48
        '
        'CBX_Pred_Stage
        '
        Me.CBX_Pred_Stage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Pred_Stage.FormattingEnabled = True
        Me.CBX_Pred_Stage.Location = New System.Drawing.Point(140, 84)
        Me.CBX_Pred_Stage.Name = "CBX_Pred_Stage"
        Me.CBX_Pred_Stage.Size = New System.Drawing.Size(236, 21)
        Me.CBX_Pred_Stage.TabIndex = 58
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 22)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Input Stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(21, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 22)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Prediction Stage"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 214)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(634, 223)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "User Defined"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox4)
        Me.GroupBox5.Controls.Add(Me.GB_TrainingInput)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(130, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(471, 204)
        Me.GroupBox5.TabIndex = 63
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Selected Measurement"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(375, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(176, 22)
        Me.Label10.TabIndex = 65
        Me.Label10.Text = "Only predict from Different Stages"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(562, 73)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox2.TabIndex = 64
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'FRM_UserDefined_Forecast
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(634, 495)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_UserDefined_Forecast"
        Me.ShowIcon = False
        Me.Text = "Forecast Options"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GB_TrainingInput.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents LST_Walls As ListBox
    Friend WithEvents CBX_Input_Stage As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CBX_Python_Algorithm As ComboBox
    Friend WithEvents CBX_Forecast_Algorithm As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents GB_TrainingInput As GroupBox
    Friend WithEvents CBX_Train_X As ComboBox
    Friend WithEvents CBX_Train_Y As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CBX_Pred_Stage As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents CBX_USER_DEFINED As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents CheckBox2 As CheckBox
End Class
End Namespace
