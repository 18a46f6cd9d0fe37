' Edits a working copy of the project's concrete slab sections, or of the slab part of its
' concrete lagging sections, and writes that copy back only when the dialog is accepted. The
' second constructor does the whole round trip. It copies the project arrays into MySL1 (and
' tempLagC for lagging sections) and fills the list and rebar combo boxes. It then shows the form
' modally and, if getValues is true, rebuilds the project arrays, clamps support indices and
' refreshes bitmaps and design sections. The first constructor only builds the controls and
' records them into an XML node.
Imports DEEPEX2014.ModMain
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Public Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the form without loading project data or showing it, so its controls can be added
    ''' under the given XML node.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Sub New(nSectionCur1 As Integer, nSindex As Integer, UseConcreteLaggingSections As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        nSectionCur = nSectionCur1
        UpdateMaterials1()
        UpdateYieldStrengths()

        Dim i, ii, UB As Integer
        Dim tmpj As Integer = 0
        IsLaggingSec = UseConcreteLaggingSections
        Dim convFc As Boolean = False


        If UseConcreteLaggingSections = False Then
            UB = Project3D.Slabs.GetUpperBound(0)
            ReDim Preserve MySL1(UB)
            'UPDATE MY UNITSOF MEASURE
            UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)
            'END MODIFY
            tmpj = -1
            ' Each slab is edited through its entry in MySL1 and reaches Project3D.Slabs only
            ' after the dialog is accepted.
            For i = 0 To UB
                MySL1(i) = New MOD_ConcreteSections.ConcreteSection(0) : Project3D.Slabs(i).Copy(MySL1(i))
                'gestione forze con Ac1
                Try
                    ' Force envelopes are copied only for a calculated design section, and any
                    ' exception during the copy is swallowed.
                    If Project3D.DesignSections(nSectionCur1).IsCalculated = True Then
                        Dim envUpperBound As Integer = Project3D.Slabs(i).Menv.GetUpperBound(0)
                        ReDim MySL1(i).Menv(envUpperBound)
                        ReDim MySL1(i).Nenv(envUpperBound)
                        For ii = 0 To envUpperBound
                            MySL1(i).Menv(ii) = Project3D.Slabs(i).Menv(ii)
                            MySL1(i).Nenv(ii) = Project3D.Slabs(i).Nenv(ii)
                        Next
                    End If
                Catch ex As Exception
                End Try
                ' Fc and Fy are set again explicitly after Copy.
                MySL1(i).Fc = Project3D.Slabs(i).Fc
                MySL1(i).Fy = Project3D.Slabs(i).Fy
                LST_Slabs.Items.Add(MySL1(i).Name)
            Next
        Else
            UB = Project3D.ConcreteLaggingSections.GetUpperBound(0)
            ReDim Preserve MySL1(UB), tempLagC(UB)
            'UPDATE MY UNITS OF MEASURE
            UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)
            'END MODIFY
            For i = 0 To UB
                ' The whole lagging section is copied into tempLagC so its own data survives the
                ' round trip, while only its MySlab is edited via MySL1.
                Project3D.ConcreteLaggingSections(i).Copy(Project3D.ConcreteLaggingSections(i), tempLagC(i))
                Project3D.ConcreteLaggingSections(i).MySlab.Copy(MySL1(i))
                MySL1(i).Fc = Project3D.ConcreteLaggingSections(i).MySlab.Fc
                MySL1(i).Fy = Project3D.ConcreteLaggingSections(i).MySlab.Fy
                LST_Slabs.Items.Add(MySL1(i).Name)
            Next
            'supposto uso per concrete Lagging section ....
            PictureBox1.Visible = False
            ' In lagging mode the second picture takes the first one's place, and the labels
            ' switch to left/right naming.
            PictureBox2.Location = PictureBox1.Location
            PictureBox2.Visible = True
            Label7.Text = "Left bars" : Label27.Text = "Right bars"
            Label37.Text = "Cleft" : Label36.Text = "Cright"
        End If


        ' tmpj stays -1 for slabs and 0 for lagging sections when passed to the combo box loader.
        UploadARebarCBX(CBX_Rbot, Rebars, Project3D.DesignSections(0).SizeStandard, tmpj)
        UploadARebarCBX(CBX_Rtop, Rebars, Project3D.DesignSections(0).SizeStandard, tmpj)
        UploadARebarCBX(CBX_Rv, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, tmpj)

        ' The requested index is clamped to 0..UB, so nSindex 7 with UB 4 selects 4, and -2
        ' selects 0.
        LST_Slabs.SelectedIndex = Math.Max(Math.Min(nSindex, UB), 0)
        CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & " (" & Project3D.GeneralInfo.UnitF & ")"
        CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & " (" & Project3D.GeneralInfo.UnitM & ")"
        CorrelationValuePicker1.showPanel(False)
        'check redesign items
        Update_RedesignItems(Project3D.DesignSections(nSectionCur).DEEP_RED)
        '"NEW" CONCRETE STANDARDS:
        If Project3D.DesignSections(0).SizeStandard <> 1 Then
            convFc = True
        End If
        ' Any size standard other than 1 relabels the strength fields as fck and fyk.
        If convFc = True Then
            Label16.Text = "fck"
            Label5.Text = "fyk"
        End If
        Me.ShowDialog()
        ' ShowDialog blocks, and getValues is read only after the form closes.
        If getValues = True Then
            UB = MySL1.GetUpperBound(0)
            If UseConcreteLaggingSections = False Then

                ' ReDim without Preserve discards the old slabs, and each one is rebuilt from
                ' MySL1, so slabs removed in the dialog disappear.
                ReDim Project3D.Slabs(UB)
                For i = 0 To UB
                    Project3D.Slabs(i) = New MOD_ConcreteSections.ConcreteSection(0) : MySL1(i).Copy(Project3D.Slabs(i))
                Next
                'update design sections support
                Try
                    Dim u As Integer = Project3D.DesignSections.GetUpperBound(0)
                    For iii As Integer = 0 To u
                        Try
                            ' Only sections with at least one support are checked.
                            If Project3D.DesignSections(iii).Supports.Count > 0 Then
                                For ii = 0 To Project3D.DesignSections(iii).Supports.Count - 1
                                    ' Supports of type 3 have their Index clamped to the new slab
                                    ' upper bound. For example, index 5 becomes 3 when four slabs
                                    ' remain. Errors for a single section are swallowed so the
                                    ' other sections are still processed.
                                    If Project3D.DesignSections(iii).Supports(ii).Type = 3 Then
                                        Project3D.DesignSections(iii).Supports(ii).Index = Math.Min(Project3D.DesignSections(iii).Supports(ii).Index, UB)
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Catch ex As Exception
                End Try
                Project3D.UpdateSlabSectionsInModel()
            Else
                UB = tempLagC.GetUpperBound(0)
                ReDim Preserve Project3D.ConcreteLaggingSections(UB)
                For i = 0 To UB
                    ' Each lagging section gets a fresh slab filled from the edited MySL1 entry,
                    ' and then the whole temporary section is copied into the project.
                    tempLagC(i).MySlab = New MOD_ConcreteSections.ConcreteSection(0)
                    MySL1(i).Copy(tempLagC(i).MySlab) : tempLagC(i).Copy(tempLagC(i), Project3D.ConcreteLaggingSections(i))
                Next
            End If
            ' Bitmaps and design sections are refreshed only on acceptance, after either array has
            ' been written back.
            UpdateBitmapsNow(Project3D.DesignSections, True, nSectionCur)
            Project3D.ResetALLDesignSections()
        End If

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
