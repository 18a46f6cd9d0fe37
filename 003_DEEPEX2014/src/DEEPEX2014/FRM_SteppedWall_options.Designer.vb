Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SteppedWall_Options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SteppedWall_Options))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CBX_DistributionApproach = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CBX_BaseShearDistribution = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_GravityWallsDist = New System.Windows.Forms.ComboBox()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CBX_DistributionApproach)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(451, 53)
        Me.Panel2.TabIndex = 51
        '
        'CBX_DistributionApproach
        '
        Me.CBX_DistributionApproach.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_DistributionApproach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DistributionApproach.FormattingEnabled = True
        Me.CBX_DistributionApproach.Items.AddRange(New Object() {"Ignore effects (not recommended)", "Elasticity equations for LEM", "Two way distribution angle for LEM", "One way distribution angle for LEM", "One way distr. LEM angle from soil PHI", "Elasticity to vertical stress x Ka (or Ko)", "CIRIA Special Pub 95 - 1993", "WMATA Adj. Const. Manual 2015"})
        Me.CBX_DistributionApproach.Location = New System.Drawing.Point(0, 19)
        Me.CBX_DistributionApproach.Name = "CBX_DistributionApproach"
        Me.CBX_DistributionApproach.Size = New System.Drawing.Size(451, 21)
        Me.CBX_DistributionApproach.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(451, 19)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Select method to calculate impact stresses from vertical stress"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(451, 48)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 220)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(451, 33)
        Me.Panel1.TabIndex = 53
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "19acfe6b-29cf-42f8-a831-c1aaf4df7780"
        Me.BTNCancel.Location = New System.Drawing.Point(358, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "83b4b53a-805d-4cd3-ad6b-8b0d6684202c"
        Me.BTNOk.Location = New System.Drawing.Point(294, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CBX_BaseShearDistribution)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 101)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(451, 53)
        Me.Panel3.TabIndex = 54
        '
        'CBX_BaseShearDistribution
        '
        Me.CBX_BaseShearDistribution.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_BaseShearDistribution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BaseShearDistribution.FormattingEnabled = True
        Me.CBX_BaseShearDistribution.Items.AddRange(New Object() {"Ignore effects (not recommended)", "Elasticity equations for LEM", "AASHTO triangular distribution q.max.Top= 2F/H"})
        Me.CBX_BaseShearDistribution.Location = New System.Drawing.Point(0, 31)
        Me.CBX_BaseShearDistribution.Name = "CBX_BaseShearDistribution"
        Me.CBX_BaseShearDistribution.Size = New System.Drawing.Size(451, 21)
        Me.CBX_BaseShearDistribution.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(451, 31)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Select method to calculate impact stresses from horizontal base shear on gravity " & _
    "walls"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 154)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(451, 31)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "Select method to calculate impact stresses from vertical stresses on gravity wall" & _
    "s"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_GravityWallsDist
        '
        Me.CBX_GravityWallsDist.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_GravityWallsDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GravityWallsDist.FormattingEnabled = True
        Me.CBX_GravityWallsDist.Items.AddRange(New Object() {"Ignore effects (not recommended)", "Elasticity equations for LEM", "Two way distribution angle for LEM", "One way distribution angle for LEM", "One way distr. LEM angle from soil PHI", "Elasticity to vertical stress x Ka (or Ko)", "CIRIA Special Pub 95 - 1993", "WMATA Adj. Const. Manual 2015"})
        Me.CBX_GravityWallsDist.Location = New System.Drawing.Point(0, 185)
        Me.CBX_GravityWallsDist.Name = "CBX_GravityWallsDist"
        Me.CBX_GravityWallsDist.Size = New System.Drawing.Size(451, 21)
        Me.CBX_GravityWallsDist.TabIndex = 56
        '
        'FRM_SteppedWall_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(451, 253)
        Me.Controls.Add(Me.CBX_GravityWallsDist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SteppedWall_Options"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Stepped Wall Options"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_DistributionApproach As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CBX_BaseShearDistribution As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_GravityWallsDist As System.Windows.Forms.ComboBox
End Class
End Namespace
