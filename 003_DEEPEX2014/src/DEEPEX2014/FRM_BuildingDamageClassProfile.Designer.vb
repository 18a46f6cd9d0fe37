Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageClassProfile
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_AGECLASS = New System.Windows.Forms.ComboBox()
        Me.CBX_NumberOfFloors = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_BasementFloors = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_FoundationType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_HistoryOfExistingDamage = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_HorizontalAdditions = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_VerticalAdditions = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_ModificationsToStructrure = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_InTouchWithOtherStructures = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_SubstrataIssues = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_SoftStorey = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_SurroundingEnvironment = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_VerticalElementArrange = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_VerticalElementSpacing = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_ExistingStructuralConditions = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_Importance = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_Occupancy = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNok = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_OverallScore = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_InitialScore = New System.Windows.Forms.TextBox()
        Me.BTN_RECALC = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(159, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Age Class"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_AGECLASS
        '
        Me.CBX_AGECLASS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AGECLASS.FormattingEnabled = True
        Me.CBX_AGECLASS.Location = New System.Drawing.Point(184, 49)
        Me.CBX_AGECLASS.Name = "CBX_AGECLASS"
        Me.CBX_AGECLASS.Size = New System.Drawing.Size(381, 21)
        Me.CBX_AGECLASS.TabIndex = 1
        '
        'CBX_NumberOfFloors
        '
        Me.CBX_NumberOfFloors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NumberOfFloors.FormattingEnabled = True
        Me.CBX_NumberOfFloors.Location = New System.Drawing.Point(184, 76)
        Me.CBX_NumberOfFloors.Name = "CBX_NumberOfFloors"
        Me.CBX_NumberOfFloors.Size = New System.Drawing.Size(381, 21)
        Me.CBX_NumberOfFloors.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(159, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Number of floors"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BasementFloors
        '
        Me.CBX_BasementFloors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BasementFloors.FormattingEnabled = True
        Me.CBX_BasementFloors.Location = New System.Drawing.Point(184, 103)
        Me.CBX_BasementFloors.Name = "CBX_BasementFloors"
        Me.CBX_BasementFloors.Size = New System.Drawing.Size(381, 21)
        Me.CBX_BasementFloors.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(22, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(159, 21)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Number of basement floors"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FoundationType
        '
        Me.CBX_FoundationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FoundationType.FormattingEnabled = True
        Me.CBX_FoundationType.Location = New System.Drawing.Point(184, 130)
        Me.CBX_FoundationType.Name = "CBX_FoundationType"
        Me.CBX_FoundationType.Size = New System.Drawing.Size(381, 21)
        Me.CBX_FoundationType.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(22, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(159, 21)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Foundation Type"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HistoryOfExistingDamage
        '
        Me.CBX_HistoryOfExistingDamage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HistoryOfExistingDamage.FormattingEnabled = True
        Me.CBX_HistoryOfExistingDamage.Location = New System.Drawing.Point(184, 157)
        Me.CBX_HistoryOfExistingDamage.Name = "CBX_HistoryOfExistingDamage"
        Me.CBX_HistoryOfExistingDamage.Size = New System.Drawing.Size(381, 21)
        Me.CBX_HistoryOfExistingDamage.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(22, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 21)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "History of existing damage"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HorizontalAdditions
        '
        Me.CBX_HorizontalAdditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HorizontalAdditions.FormattingEnabled = True
        Me.CBX_HorizontalAdditions.Location = New System.Drawing.Point(184, 184)
        Me.CBX_HorizontalAdditions.Name = "CBX_HorizontalAdditions"
        Me.CBX_HorizontalAdditions.Size = New System.Drawing.Size(381, 21)
        Me.CBX_HorizontalAdditions.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(22, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(159, 21)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Horizontal Additions"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_VerticalAdditions
        '
        Me.CBX_VerticalAdditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VerticalAdditions.FormattingEnabled = True
        Me.CBX_VerticalAdditions.Location = New System.Drawing.Point(184, 211)
        Me.CBX_VerticalAdditions.Name = "CBX_VerticalAdditions"
        Me.CBX_VerticalAdditions.Size = New System.Drawing.Size(381, 21)
        Me.CBX_VerticalAdditions.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(22, 211)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(159, 21)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Vertical Additions"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ModificationsToStructrure
        '
        Me.CBX_ModificationsToStructrure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ModificationsToStructrure.FormattingEnabled = True
        Me.CBX_ModificationsToStructrure.Location = New System.Drawing.Point(184, 238)
        Me.CBX_ModificationsToStructrure.Name = "CBX_ModificationsToStructrure"
        Me.CBX_ModificationsToStructrure.Size = New System.Drawing.Size(381, 21)
        Me.CBX_ModificationsToStructrure.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(22, 238)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(159, 21)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Modifications to structure"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_InTouchWithOtherStructures
        '
        Me.CBX_InTouchWithOtherStructures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_InTouchWithOtherStructures.FormattingEnabled = True
        Me.CBX_InTouchWithOtherStructures.Location = New System.Drawing.Point(184, 265)
        Me.CBX_InTouchWithOtherStructures.Name = "CBX_InTouchWithOtherStructures"
        Me.CBX_InTouchWithOtherStructures.Size = New System.Drawing.Size(381, 21)
        Me.CBX_InTouchWithOtherStructures.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(22, 265)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(159, 21)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Contact with other structures"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SubstrataIssues
        '
        Me.CBX_SubstrataIssues.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SubstrataIssues.FormattingEnabled = True
        Me.CBX_SubstrataIssues.Location = New System.Drawing.Point(184, 292)
        Me.CBX_SubstrataIssues.Name = "CBX_SubstrataIssues"
        Me.CBX_SubstrataIssues.Size = New System.Drawing.Size(381, 21)
        Me.CBX_SubstrataIssues.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(22, 292)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(159, 21)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Substrata issues"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SoftStorey
        '
        Me.CBX_SoftStorey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoftStorey.FormattingEnabled = True
        Me.CBX_SoftStorey.Location = New System.Drawing.Point(184, 319)
        Me.CBX_SoftStorey.Name = "CBX_SoftStorey"
        Me.CBX_SoftStorey.Size = New System.Drawing.Size(381, 21)
        Me.CBX_SoftStorey.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(22, 319)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(159, 21)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Soft storey conditions"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SurroundingEnvironment
        '
        Me.CBX_SurroundingEnvironment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SurroundingEnvironment.FormattingEnabled = True
        Me.CBX_SurroundingEnvironment.Location = New System.Drawing.Point(184, 346)
        Me.CBX_SurroundingEnvironment.Name = "CBX_SurroundingEnvironment"
        Me.CBX_SurroundingEnvironment.Size = New System.Drawing.Size(381, 21)
        Me.CBX_SurroundingEnvironment.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(22, 346)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(159, 21)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Surrounding environment"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_VerticalElementArrange
        '
        Me.CBX_VerticalElementArrange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VerticalElementArrange.FormattingEnabled = True
        Me.CBX_VerticalElementArrange.Location = New System.Drawing.Point(184, 373)
        Me.CBX_VerticalElementArrange.Name = "CBX_VerticalElementArrange"
        Me.CBX_VerticalElementArrange.Size = New System.Drawing.Size(381, 21)
        Me.CBX_VerticalElementArrange.TabIndex = 25
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(22, 373)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(159, 21)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Vertical element arrangement"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_VerticalElementSpacing
        '
        Me.CBX_VerticalElementSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VerticalElementSpacing.FormattingEnabled = True
        Me.CBX_VerticalElementSpacing.Location = New System.Drawing.Point(184, 400)
        Me.CBX_VerticalElementSpacing.Name = "CBX_VerticalElementSpacing"
        Me.CBX_VerticalElementSpacing.Size = New System.Drawing.Size(381, 21)
        Me.CBX_VerticalElementSpacing.TabIndex = 27
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(22, 400)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(159, 21)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "Vertical element spacing"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ExistingStructuralConditions
        '
        Me.CBX_ExistingStructuralConditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExistingStructuralConditions.FormattingEnabled = True
        Me.CBX_ExistingStructuralConditions.Location = New System.Drawing.Point(184, 426)
        Me.CBX_ExistingStructuralConditions.Name = "CBX_ExistingStructuralConditions"
        Me.CBX_ExistingStructuralConditions.Size = New System.Drawing.Size(381, 21)
        Me.CBX_ExistingStructuralConditions.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(22, 426)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(159, 21)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Existing structural conditions"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Importance
        '
        Me.CBX_Importance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Importance.FormattingEnabled = True
        Me.CBX_Importance.Location = New System.Drawing.Point(184, 477)
        Me.CBX_Importance.Name = "CBX_Importance"
        Me.CBX_Importance.Size = New System.Drawing.Size(381, 21)
        Me.CBX_Importance.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(22, 477)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(159, 21)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Importance category"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Occupancy
        '
        Me.CBX_Occupancy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Occupancy.FormattingEnabled = True
        Me.CBX_Occupancy.Location = New System.Drawing.Point(184, 504)
        Me.CBX_Occupancy.Name = "CBX_Occupancy"
        Me.CBX_Occupancy.Size = New System.Drawing.Size(381, 21)
        Me.CBX_Occupancy.TabIndex = 33
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(22, 504)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(159, 21)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "Occupancy category"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNok)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 604)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(582, 41)
        Me.Panel1.TabIndex = 34
        '
        'BTNok
        '
        Me.BTNok.Location = New System.Drawing.Point(416, 4)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(69, 34)
        Me.BTNok.TabIndex = 1
        Me.BTNok.Text = "Ok"
        Me.BTNok.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(505, 3)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(69, 34)
        Me.BTN_Cancel.TabIndex = 0
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(25, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(154, 16)
        Me.Label18.TabIndex = 72
        Me.Label18.Text = "Description"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(184, 12)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(381, 20)
        Me.TXT_Name.TabIndex = 71
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(25, 544)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(154, 16)
        Me.Label19.TabIndex = 74
        Me.Label19.Text = "Overall score"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_OverallScore
        '
        Me.TXT_OverallScore.Location = New System.Drawing.Point(184, 542)
        Me.TXT_OverallScore.Name = "TXT_OverallScore"
        Me.TXT_OverallScore.Size = New System.Drawing.Size(130, 20)
        Me.TXT_OverallScore.TabIndex = 73
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(25, 570)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(154, 16)
        Me.Label20.TabIndex = 76
        Me.Label20.Text = "Existing damage score"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InitialScore
        '
        Me.TXT_InitialScore.Location = New System.Drawing.Point(184, 568)
        Me.TXT_InitialScore.Name = "TXT_InitialScore"
        Me.TXT_InitialScore.Size = New System.Drawing.Size(130, 20)
        Me.TXT_InitialScore.TabIndex = 75
        '
        'BTN_RECALC
        '
        Me.BTN_RECALC.Location = New System.Drawing.Point(320, 542)
        Me.BTN_RECALC.Name = "BTN_RECALC"
        Me.BTN_RECALC.Size = New System.Drawing.Size(245, 46)
        Me.BTN_RECALC.TabIndex = 77
        Me.BTN_RECALC.Text = "Recalculate damage classification score"
        Me.BTN_RECALC.UseVisualStyleBackColor = True
        '
        'FRM_BuildingDamageClassProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(582, 645)
        Me.Controls.Add(Me.BTN_RECALC)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TXT_InitialScore)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TXT_OverallScore)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TXT_Name)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CBX_Occupancy)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.CBX_Importance)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.CBX_ExistingStructuralConditions)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.CBX_VerticalElementSpacing)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.CBX_VerticalElementArrange)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CBX_SurroundingEnvironment)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CBX_SoftStorey)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CBX_SubstrataIssues)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CBX_InTouchWithOtherStructures)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CBX_ModificationsToStructrure)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CBX_VerticalAdditions)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CBX_HorizontalAdditions)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CBX_HistoryOfExistingDamage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CBX_FoundationType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CBX_BasementFloors)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_NumberOfFloors)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBX_AGECLASS)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageClassProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Building Damage Classiffication Profile"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_AGECLASS As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_NumberOfFloors As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_BasementFloors As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_FoundationType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_HistoryOfExistingDamage As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_HorizontalAdditions As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_VerticalAdditions As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_ModificationsToStructrure As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_InTouchWithOtherStructures As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_SubstrataIssues As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_SoftStorey As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBX_SurroundingEnvironment As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBX_VerticalElementArrange As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CBX_VerticalElementSpacing As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBX_ExistingStructuralConditions As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBX_Importance As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_Occupancy As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNok As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_OverallScore As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_InitialScore As System.Windows.Forms.TextBox
    Friend WithEvents BTN_RECALC As Button
End Class
End Namespace
