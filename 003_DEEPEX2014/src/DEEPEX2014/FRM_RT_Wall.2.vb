Namespace DEEPEX2014
Partial Public Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

#Region " DRAINAGE "
#End Region

    ''' <summary>
    ''' Used only to gather this form's controls into the localization XML. No project data is
    ''' loaded and no dialog is shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        Me.GetValues = False
        '' This call is required by the Windows Form Designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        '' Take the controls from this form.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' The whole edit runs inside the constructor. It loads the chosen wall into the controls,
    ''' shows the dialog modally, and writes back only when GetValues is set. GetVals hands that
    ''' flag back to the caller. IsSectionB selects the shared RT_WallSections entry instead of the
    ''' design section's own wall copy.
    ''' </summary>
    Public Sub New(IsSectionB As Boolean, ByRef GetVals As Boolean, ByVal nSectionCur1 As Integer, ByVal Windex1 As Integer, ByRef nDES As Integer)

        ''UPDATED SUB
        Me.GetValues = False
        '' This call is required by the Windows Form Designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        With Project3D
            Call UpdateMaterials1()

            Call UpdateUnits(Project3D.GeneralInfo)

            ' Only unit systems 2 and above relabel LAB_D1; lower ones keep the designer text.
            If Project3D.GeneralInfo.UnitSystem >= 2 Then LAB_D1.Text = Project3D.GeneralInfo.UnitD

            '' Global variable for current RT_Wall form subsection id (0, 1, 2)
            nSectionCur = nSectionCur1

            Call SetDefaultGlobal(MyGLOBALXY, Project3D.GeneralInfo)

            Call Update_RebarItems()

            '' Get a valid design section index.
            nDESpar = nDES

            'Copy nDES to the Class Var to form text after.
            Me.nDES = nDES

            '' Get the highest design section with the declarations,
            '' and if it is comming from a link ts value, then get the declaration value
            '   and if nDES is linked to a lower section
            '   change incoming relative nDES variable 21/10/2011
            nDESpar = MOD_DesignSections.GetMyDSparent(.DesignSections, nDES)

            '***********************04072014 HEADERCOMMENTS ALL F/MS units
            COL_h.HeaderText = COL_h.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_B.HeaderText = COL_B.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_TOP_WIDTH.HeaderText = COL_TOP_WIDTH.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_OFFSET.HeaderText = COL_OFFSET.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"
            COL_WEIGHT.HeaderText = COL_WEIGHT.HeaderText & " (" & Project3D.GeneralInfo.UnitgMat & ")"
            COL_BLK_SHEAR.HeaderText = COL_BLK_SHEAR.HeaderText & " (" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
            COL_TOP_OFFSET.HeaderText = COL_TOP_OFFSET.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"

            ' When not a section B, the form edits the wall copy owned by the parent design
            ' section nDESpar, and results are loaded before the controls.
            If Not IsSectionB Then
                Call UpdateRT_Wall_FormResults(.DesignSections(nDESpar).RT_Wal(Windex1), Project3D)

                Call Update_RT_Form(.DesignSections(nDESpar).RT_Wal(Windex1))

                Call Update_RT_REBARS(.DesignSections(nDESpar).RT_Wal(Windex1))

                ' Rtemp is the working copy used for the drawings, the helical plate positions and
                ' the drain list. It is filled after the controls, so the form and the copy start
                ' from the same wall.
                Call Copy_RT_Wall(.DesignSections(nDESpar).RT_Wal(Windex1), Rtemp)
            Else
                '' Copy RtSect model to form controls.
                Call Update_RT_Form(Project3D.RT_WallSections.Item(nSectionCur))

                Call Copy_RT_Wall(Project3D.RT_WallSections.Item(nSectionCur), Rtemp)

                Call Update_RT_REBARS(Project3D.RT_WallSections.Item(nSectionCur))

                If Not Windex1 < 0 Then
                    Call Set_RT_WallPath(Rtemp, .DesignSections(nDESpar).MyWall(Windex1), Project3D.GeneralInfo, Project3D)
                End If

                ' A negative incoming index is clamped to 0 before DesignSections is indexed.
                ' Results below are read from Me.nDES, not from nDESpar.
                Me.nDES = Math.Max(0, Me.nDES) '' Get a valid design section index.

                ' A negative wall index gives no design-section wall to read results from, so the
                ' results step is skipped.
                If Not Windex1 < 0 Then
                    Call UpdateRT_Wall_FormResults(.DesignSections(Me.nDES).RT_Wal(Windex1), Project3D)
                End If
            End If
            Call DrawAbutmentPlan(PBX_PLAN, 0)

            Call DrawAbutmentPlan(PBX_QUAY, 0)

            ' Called after the path is set, which is the same order used on write-back.
            Call Rtemp.UpdatePlatePositions(.HelicalAnchors)

            Me.TXT_Rs_S.Enabled = True

            ' Unit suffixes are appended to the designer header text on each new instance. The
            ' area column gets UnitD followed by "2", so a UnitD of mm gives mm2.
            Me.REB_S.HeaderText = Me.REB_S.HeaderText & "(" & Project3D.GeneralInfo.UnitD & ")"
            Me.REB_C.HeaderText = Me.REB_C.HeaderText & "(" & Project3D.GeneralInfo.UnitD & ")"
            Me.COL_Ast.HeaderText = Me.COL_Ast.HeaderText & "(" & Project3D.GeneralInfo.UnitD & "2)"

            Call Me.UpdateDrainsList(Rtemp)

            Me.ShowDialog()
            ' GetValues starts False, so closing the dialog without setting it leaves the project
            ' untouched.
            If Me.GetValues Then
                Call MOD_DesignSections.UpdateBitmapsNow(.DesignSections, False, nDES)
                If Not IsSectionB Then
                    Call GetForm(.DesignSections(nDESpar).RT_Wal(Windex1), True, True, True, True)

                    Call Set_RT_WallPath(.DesignSections(nDESpar).RT_Wal(Windex1), .DesignSections(nDESpar).MyWall(Windex1), .DesignSections(nDESpar).ProjectInfo, Project3D)

                    Call .DesignSections(nDESpar).RT_Wal(Windex1).UpdatePlatePositions(.HelicalAnchors)
                Else

                    Call GetForm(Project3D.RT_WallSections.Item(nSectionCur), True, True, True, True)
                    ' set also all other sections values with the same RT_WALL
                    Dim nDEST, Wstart As Integer
                    ' The shared wall section is pushed to every wall in every design section
                    ' whose MyRT_WallIndex equals nSectionCur, so all walls using this section
                    ' stay identical. The inner loop runs to GetNumberOfWalls inclusive.
                    For nDEST = 0 To .DesignSections.GetUpperBound(0)
                        For Wstart = 0 To .DesignSections(nDEST).GetNumberOfWalls
                            If .DesignSections(nDEST).UseRT_Wall(Wstart) Then
                                If .DesignSections(nDEST).MyRT_WallIndex(Wstart) = nSectionCur Then

                                    Call Copy_RT_Wall(Project3D.RT_WallSections.Item(nSectionCur), .DesignSections(nDEST).RT_Wal(Wstart))

                                    ' Each copy takes its path from its own design section's
                                    ' ProjectInfo. Plate positions are recomputed only after that
                                    ' path is set.
                                    Call Set_RT_WallPath(.DesignSections(nDEST).RT_Wal(Wstart), .DesignSections(nDEST).MyWall(Wstart), .DesignSections(nDEST).ProjectInfo, Project3D)

                                    Call .DesignSections(nDEST).RT_Wal(Wstart).UpdatePlatePositions(.HelicalAnchors)
                                End If
                            End If
                        Next Wstart
                    Next nDEST

                End If
                ' Links are re-examined only after all writes are done, so sections linked to
                ' nDESpar see the new values.
                Call MOD_DesignSections.ExamineAllLinks(nDESpar, .DesignSections)
            End If
            GetVals = Me.GetValues
        End With
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Edits RTSECTION in place. The path comes from wall 0 of design section 0, and no other
    ''' design sections are updated.
    ''' </summary>
    Public Sub New(ByRef RTSECTION As Object, ByRef GetVals As Object)

        Me.GetValues = False
        '' This call is required by the Windows Form Designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        With Project3D
            Call UpdateMaterials1()

            If Project3D.GeneralInfo.UnitSystem >= 2 Then LAB_D1.Text = Project3D.GeneralInfo.UnitD

            '' Global variable for current RT_Wall form subsection id (0, 1, 2)
            nSectionCur = 0

            Call UpdateUnits(Project3D.GeneralInfo)

            Call SetDefaultGlobal(MyGLOBALXY, Project3D.GeneralInfo)

            Call Update_RebarItems()

            '' Get a valid design section index.
            nDESpar = nDES

            nDES = nDES

            '' Get the highest design section with the declarations,
            '' and if it is comming from a link ts value, then get the declaration value
            '   and if nDES is linked to a lower section
            '   change incoming relative nDES variable 21/10/2011
            nDESpar = MOD_DesignSections.GetMyDSparent(.DesignSections, nDES)

            '***********************04072014 HEADERCOMMENTS ALL F/MS units
            COL_h.HeaderText = COL_h.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_B.HeaderText = COL_B.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_TOP_WIDTH.HeaderText = COL_TOP_WIDTH.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_OFFSET.HeaderText = COL_OFFSET.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"
            COL_WEIGHT.HeaderText = COL_WEIGHT.HeaderText & " (" & Project3D.GeneralInfo.UnitgMat & ")"
            COL_BLK_SHEAR.HeaderText = COL_BLK_SHEAR.HeaderText & " (" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
            COL_TOP_OFFSET.HeaderText = COL_TOP_OFFSET.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"

            '' Copy RtSect model to form controls.
            Call Update_RT_Form(RTSECTION)

            Call Copy_RT_Wall(RTSECTION, Rtemp)

            Call Update_RT_REBARS(RTSECTION)

            Call Set_RT_WallPath(Rtemp, .DesignSections(0).MyWall(0), Project3D.GeneralInfo, Project3D)

            nDES = Math.Max(0, nDES) '' Get a valid design section index.

            Call DrawAbutmentPlan(Me.PBX_PLAN, 0)

            Call DrawAbutmentPlan(Me.PBX_QUAY, 0)

            Call Rtemp.UpdatePlatePositions(.HelicalAnchors)

            Me.TXT_Rs_S.Enabled = True

            Me.REB_S.HeaderText = Me.REB_S.HeaderText & "(" & Project3D.GeneralInfo.UnitD & ")"
            Me.REB_C.HeaderText = Me.REB_C.HeaderText & "(" & Project3D.GeneralInfo.UnitD & ")"
            Me.COL_Ast.HeaderText = Me.COL_Ast.HeaderText & "(" & Project3D.GeneralInfo.UnitD & "2)"

            Me.ShowDialog()
            If Me.GetValues Then
                Call MOD_DesignSections.UpdateBitmapsNow(.DesignSections, False, nDES)
                Call GetForm(RTSECTION, True, True, True, True)
            End If
            GetVals = Me.GetValues
        End With
        Me.Hide()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
