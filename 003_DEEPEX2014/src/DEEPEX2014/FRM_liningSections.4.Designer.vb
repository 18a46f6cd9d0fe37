Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Me.Label55.Size = New System.Drawing.Size(32, 24)
        Me.Label55.TabIndex = 68
        Me.Label55.Text = "deg"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label57.Location = New System.Drawing.Point(118, 91)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(16, 24)
        Me.Label57.TabIndex = 67
        Me.Label57.Text = "b"

        Me.TXT_AngleRib.Location = New System.Drawing.Point(134, 90)
        Me.TXT_AngleRib.Name = "TXT_AngleRib"
        Me.TXT_AngleRib.Size = New System.Drawing.Size(40, 20)
        Me.TXT_AngleRib.TabIndex = 66
        Me.TXT_AngleRib.Text = "90"
        '
        'CBX_BEAM_TYPE
        '
        Me.CBX_BEAM_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BEAM_TYPE.FormattingEnabled = True
        Me.CBX_BEAM_TYPE.Items.AddRange(New Object() {"H or W beam", "Pipes", "Rectangular Hollow", "Channels"})

        Me.CBX_BEAM_TYPE.Location = New System.Drawing.Point(16, 19)
        Me.CBX_BEAM_TYPE.Name = "CBX_BEAM_TYPE"
        Me.CBX_BEAM_TYPE.Size = New System.Drawing.Size(138, 21)
        Me.CBX_BEAM_TYPE.TabIndex = 14

        ' 
        ' BTN_RibSTEEL_EDIT
        ' 
        Me.BTN_RibSTEEL_EDIT.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_RibSTEEL_EDIT.Id = "b83873ad-ac83-4adc-b926-d57eeef26539"
        Me.BTN_RibSTEEL_EDIT.Location = New System.Drawing.Point(216, 47)
        Me.BTN_RibSTEEL_EDIT.Name = "BTN_RibSTEEL_EDIT"
        Me.BTN_RibSTEEL_EDIT.Size = New System.Drawing.Size(46, 21)
        Me.BTN_RibSTEEL_EDIT.TabIndex = 30

        Me.BTN_RibSTEEL_EDIT.Tag = "3"
        Me.BTN_RibSTEEL_EDIT.Text = "Edit"
        Me.BTN_RibSTEEL_EDIT.WordWrap = True
        ' 
        ' Label1
        ' 
        Me.Label1.Location = New System.Drawing.Point(8, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 17)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Rib steel mat."
        ' 
        ' CBX_ribMat
        ' 
        Me.CBX_ribMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_ribMat.Editable = False
        Me.CBX_ribMat.FormattingEnabled = False
        Me.CBX_ribMat.Id = "2b6c8297-bf01-40d8-a456-a9e9bf9f96e6"
        Me.CBX_ribMat.Location = New System.Drawing.Point(86, 47)
        Me.CBX_ribMat.Name = "CBX_ribMat"
        Me.CBX_ribMat.Size = New System.Drawing.Size(120, 21)
        Me.CBX_ribMat.TabIndex = 29
        Me.CBX_ribMat.TextEditorWidth = 101
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.Location = New System.Drawing.Point(176, 19)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(134, 21)
        Me.CBX_SteelSection.TabIndex = 10
        Me.CBX_SteelSection.Text = "Enter Section"

        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.BTN_GenerateEnvelope)
        Me.TabPage2.Controls.Add(Me.CVP)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1142, 687)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "D. Section M-N envelope"

        '
        'BTN_GenerateEnvelope
        '
        Me.BTN_GenerateEnvelope.Id = "bbf5c8a0-e181-4871-8861-5fee27dd7078"
        Me.BTN_GenerateEnvelope.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_GenerateEnvelope.Location = New System.Drawing.Point(23, 559)
        Me.BTN_GenerateEnvelope.Name = "BTN_GenerateEnvelope"
        Me.BTN_GenerateEnvelope.Size = New System.Drawing.Size(277, 27)
        Me.BTN_GenerateEnvelope.TabIndex = 73
        Me.BTN_GenerateEnvelope.Text = "Generate Envelope"

        '
        'CVP
        '
        Me.CVP.CurveSelectorVisible = False
        Me.CVP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CVP.GraphTitle = "Combined Moment-Axial Load Envelope"
        Me.CVP.Location = New System.Drawing.Point(3, 3)
        Me.CVP.Margin = New System.Windows.Forms.Padding(4)
        Me.CVP.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP.Name = "CVP"
        Me.CVP.Size = New System.Drawing.Size(1136, 592)
        Me.CVP.SymbolSize = 5.0!
        Me.CVP.TabIndex = 2
        Me.CVP.titleReadOnly = True
        Me.CVP.XAxisTitle = "Moment"
        Me.CVP.YAxisTitle = "Axial Load"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me

        ' 
        ' GroupBox7FB
        ' 
        Me.GroupBox7FB.Controls.Add(Me.PAN_FIBER)
        Me.GroupBox7FB.Controls.Add(Me.CHK_UseFiber)
        Me.GroupBox7FB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox7FB.ForeColor = System.Drawing.Color.FromArgb((CType((CType(21, Byte)), Integer)), (CType((CType(66, Byte)), Integer)), (CType((CType(139, Byte)), Integer)))
        Me.GroupBox7FB.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox7FB.Name = "GroupBox7FB"
        Me.GroupBox7FB.Size = New System.Drawing.Size(613, 65)
        Me.GroupBox7FB.TabIndex = 160
        Me.GroupBox7FB.TabStop = False
        Me.GroupBox7FB.Text = "Fiber reinforcement options"
        ' 
        ' PAN_FIBER
        ' 
        Me.PAN_FIBER.Controls.Add(Me.LAB_Fc3)
        Me.PAN_FIBER.Controls.Add(Me.Label73)
        Me.PAN_FIBER.Controls.Add(Me.TXT_Fe3)
        Me.PAN_FIBER.Controls.Add(Me.LABPPP)
        Me.PAN_FIBER.Controls.Add(Me.Label74)
        Me.PAN_FIBER.Controls.Add(Me.TXT_FiberPercent)
        Me.PAN_FIBER.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FIBER.Location = New System.Drawing.Point(227, 16)
        Me.PAN_FIBER.Name = "PAN_FIBER"
        Me.PAN_FIBER.Size = New System.Drawing.Size(383, 46)
        Me.PAN_FIBER.TabIndex = 92
        Me.PAN_FIBER.Visible = False
        ' 
        ' LAB_Fc3
        ' 
        Me.LAB_Fc3.Location = New System.Drawing.Point(232, 25)
        Me.LAB_Fc3.Name = "LAB_Fc3"
        Me.LAB_Fc3.Size = New System.Drawing.Size(25, 16)
        Me.LAB_Fc3.TabIndex = 108
        Me.LAB_Fc3.Text = "in"
        ' 
        ' Label73
        ' 
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(3, 26)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(172, 17)
        Me.Label73.TabIndex = 107
        Me.Label73.Text = "Residual strength (f150) fe3"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' TXT_Fe3
        ' 
        Me.TXT_Fe3.BackColor = System.Drawing.Color.FromArgb((CType((CType(255, Byte)), Integer)), (CType((CType(255, Byte)), Integer)), (CType((CType(192, Byte)), Integer)))
        Me.TXT_Fe3.Location = New System.Drawing.Point(180, 25)
        Me.TXT_Fe3.Name = "TXT_Fe3"
        Me.TXT_Fe3.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fe3.TabIndex = 106
        Me.TXT_Fe3.Text = "0"
        ' 
        ' LABPPP
        ' 
        Me.LABPPP.Location = New System.Drawing.Point(234, 5)
        Me.LABPPP.Name = "LABPPP"
        Me.LABPPP.Size = New System.Drawing.Size(23, 16)
        Me.LABPPP.TabIndex = 105
        Me.LABPPP.Text = "%"
        ' 
        ' Label74
        ' 
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(3, 4)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(172, 17)
        Me.Label74.TabIndex = 104
        Me.Label74.Text = "Fiber reinforcement ratio"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' TXT_FiberPercent
        ' 
        Me.TXT_FiberPercent.BackColor = System.Drawing.Color.FromArgb((CType((CType(255, Byte)), Integer)), (CType((CType(255, Byte)), Integer)), (CType((CType(192, Byte)), Integer)))
        Me.TXT_FiberPercent.Location = New System.Drawing.Point(180, 3)
        Me.TXT_FiberPercent.Name = "TXT_FiberPercent"
        Me.TXT_FiberPercent.Size = New System.Drawing.Size(48, 20)
        Me.TXT_FiberPercent.TabIndex = 103
        Me.TXT_FiberPercent.Text = "0"
        ' 
        ' CHK_UseFiber
        ' 
        Me.CHK_UseFiber.AutoSize = True
        Me.CHK_UseFiber.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_UseFiber.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseFiber.Name = "CHK_UseFiber"
        Me.CHK_UseFiber.Size = New System.Drawing.Size(135, 46)
        Me.CHK_UseFiber.TabIndex = 91
        Me.CHK_UseFiber.Text = "Use fiber reinforcement"
        Me.CHK_UseFiber.UseVisualStyleBackColor = True

        'FRM_liningSections
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb((CType((CType(213, Byte)), Integer)), (CType((CType(228, Byte)), Integer)), (CType((CType(242, Byte)), Integer)))
        Me.ClientSize = New System.Drawing.Size(1264, 713)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.TABCL_options)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_liningSections"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Lining Sections"
        Me.Panel11.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPageLattice.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PCB_laticeTr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PCB_laticeRec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_SheetPiles1.ResumeLayout(False)
        Me.GRB_SheetPiles1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPageUserRein.ResumeLayout(False)
        Me.TabPageGen.ResumeLayout(False)
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.TABCL_sections.ResumeLayout(False)
        Me.TabPage_ReinforcedConcrete.ResumeLayout(False)
        Me.TabPage_ReinforcedConcrete.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.GRB_Conc2.ResumeLayout(False)
        Me.PAN_RebarMAT.ResumeLayout(False)
        Me.PAN_RebarMAT.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox8.PerformLayout()
        Me.PNL_Rein_ShearProperties.ResumeLayout(False)
        Me.PNL_Rein_ShearProperties.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.PAN_SPACING.ResumeLayout(False)
        Me.PAN_SPACING.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GRP_sprayin.ResumeLayout(False)
        Me.GRP_sprayin.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.TAB_CorSheet.ResumeLayout(False)
        Me.GRB_Corrugated.ResumeLayout(False)
        Me.GRB_Corrugated.PerformLayout()
        Me.PAN_COR_MCAP.ResumeLayout(False)
        Me.PAN_COR_MCAP.PerformLayout()
        Me.Panel_Bolts.ResumeLayout(False)
        Me.Panel_Bolts.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.PAN_COR_NAME.ResumeLayout(False)
        Me.PAN_COR_NAME.PerformLayout()
        Me.GRB_DRAW.ResumeLayout(False)
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        CType(Me.GAL_Linings.Popup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GAL_Linings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TABCL_options.ResumeLayout(False)
        Me.TabPageRib.ResumeLayout(False)
        Me.GRB_Steel.ResumeLayout(False)
        Me.GRB_Steel.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GRB_Lagging.ResumeLayout(False)
        Me.GRB_Lagging.PerformLayout()
        Me.Panel3LAG.ResumeLayout(False)
        Me.Panel3LAG.PerformLayout()
        Me.GRB_UnbracedL.ResumeLayout(False)
        Me.GRB_UnbracedL.PerformLayout()
        Me.PAN_LU.ResumeLayout(False)
        Me.PAN_LU.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        CType(Me.PCBX_rib, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7FB.ResumeLayout(False)
        Me.GroupBox7FB.PerformLayout()
        Me.PAN_FIBER.ResumeLayout(False)
        Me.PAN_FIBER.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
