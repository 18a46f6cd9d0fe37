Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LicenseMethod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LicenseMethod))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.RB_DX_CLOUD = New System.Windows.Forms.RadioButton()
        Me.CHK_OtherOptions = New System.Windows.Forms.CheckBox()
        Me.RB_PC_GUARD = New System.Windows.Forms.RadioButton()
        Me.RB_USB = New System.Windows.Forms.RadioButton()
        Me.RB_USB_NET = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_OK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 324)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 36)
        Me.Panel1.TabIndex = 1
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BTN_OK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_OK.Location = New System.Drawing.Point(0, 0)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(560, 36)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "PROCEED"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'RB_DX_CLOUD
        '
        Me.RB_DX_CLOUD.Checked = True
        Me.RB_DX_CLOUD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_DX_CLOUD.ForeColor = System.Drawing.Color.White
        Me.RB_DX_CLOUD.Location = New System.Drawing.Point(14, 50)
        Me.RB_DX_CLOUD.Name = "RB_DX_CLOUD"
        Me.RB_DX_CLOUD.Size = New System.Drawing.Size(504, 54)
        Me.RB_DX_CLOUD.TabIndex = 2
        Me.RB_DX_CLOUD.TabStop = True
        Me.RB_DX_CLOUD.Text = "Standard License from DeepEX Cloud (license is obtained from our server, requires" &
    " an internet connection)"
        Me.RB_DX_CLOUD.UseVisualStyleBackColor = True
        '
        'CHK_OtherOptions
        '
        Me.CHK_OtherOptions.AutoSize = True
        Me.CHK_OtherOptions.ForeColor = System.Drawing.Color.White
        Me.CHK_OtherOptions.Location = New System.Drawing.Point(42, 114)
        Me.CHK_OtherOptions.Name = "CHK_OtherOptions"
        Me.CHK_OtherOptions.Size = New System.Drawing.Size(188, 17)
        Me.CHK_OtherOptions.TabIndex = 3
        Me.CHK_OtherOptions.Text = "Select other licensing option"
        Me.CHK_OtherOptions.UseVisualStyleBackColor = True
        '
        'RB_PC_GUARD
        '
        Me.RB_PC_GUARD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PC_GUARD.ForeColor = System.Drawing.Color.White
        Me.RB_PC_GUARD.Location = New System.Drawing.Point(28, 142)
        Me.RB_PC_GUARD.Name = "RB_PC_GUARD"
        Me.RB_PC_GUARD.Size = New System.Drawing.Size(504, 38)
        Me.RB_PC_GUARD.TabIndex = 4
        Me.RB_PC_GUARD.Text = "Standalone legacy activation"
        Me.RB_PC_GUARD.UseVisualStyleBackColor = True
        Me.RB_PC_GUARD.Visible = False
        '
        'RB_USB
        '
        Me.RB_USB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_USB.ForeColor = System.Drawing.Color.White
        Me.RB_USB.Location = New System.Drawing.Point(28, 186)
        Me.RB_USB.Name = "RB_USB"
        Me.RB_USB.Size = New System.Drawing.Size(504, 38)
        Me.RB_USB.TabIndex = 5
        Me.RB_USB.Text = "Standalone USB key"
        Me.RB_USB.UseVisualStyleBackColor = True
        Me.RB_USB.Visible = False
        '
        'RB_USB_NET
        '
        Me.RB_USB_NET.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_USB_NET.ForeColor = System.Drawing.Color.White
        Me.RB_USB_NET.Location = New System.Drawing.Point(28, 230)
        Me.RB_USB_NET.Name = "RB_USB_NET"
        Me.RB_USB_NET.Size = New System.Drawing.Size(504, 38)
        Me.RB_USB_NET.TabIndex = 6
        Me.RB_USB_NET.Text = "Network USB key"
        Me.RB_USB_NET.UseVisualStyleBackColor = True
        Me.RB_USB_NET.Visible = False
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(560, 44)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Please select method for licensing software.  Contact us at sales@vendor.example" &
    " for licensing options."
        '
        'FRM_LicenseMethod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(560, 360)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RB_USB_NET)
        Me.Controls.Add(Me.RB_USB)
        Me.Controls.Add(Me.RB_PC_GUARD)
        Me.Controls.Add(Me.CHK_OtherOptions)
        Me.Controls.Add(Me.RB_DX_CLOUD)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LicenseMethod"
        Me.Text = "FRM_LicenseMethod"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_OK As Button
    Friend WithEvents RB_DX_CLOUD As RadioButton
    Friend WithEvents CHK_OtherOptions As CheckBox
    Friend WithEvents RB_PC_GUARD As RadioButton
    Friend WithEvents RB_USB As RadioButton
    Friend WithEvents RB_USB_NET As RadioButton
    Friend WithEvents Label1 As Label
End Class
End Namespace
