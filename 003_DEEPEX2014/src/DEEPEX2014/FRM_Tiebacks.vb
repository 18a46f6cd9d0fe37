' Edits a project's tiebacks in a modal dialog. The constructor that takes indices copies
' Project3D.Tiebacks into the working array MyTB1, fills the lists and combo boxes for the current
' design section's units and size standard, and then shows itself. Only if GetValues is true after
' the dialog closes does it call GetTiebackValues and rebuild the design sections and model
' tieback sections. It then disposes itself. The constructor that takes XML builds the form and
' passes its controls to AddControlFormToXml instead of showing it.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Public Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checked after ShowDialog returns; while it stays False, nothing is applied to the project.
    ''' </summary>
    Public GetValues As Boolean = False
    Public TempVal As Double = 0
    ''' <summary>
    ''' Held in the first unit system's stress units and rescaled by the fc conversion ratio when
    ''' UnitSystem is above 1.
    ''' </summary>
    Public FyLim As Double = 250  'Default to 36 ksi
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal MyN As Integer, ByVal nSectionCur1 As Integer, nTBindex As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        nSectionCur = nSectionCur1
        UpdateMaterials1()
        tempStrandFactor = TiebackStrandEffectiveAreaFactor
        ' Sizes MyTB1 to the same upper bound as the project's tiebacks before the loop fills
        ' every slot.
        ReDim Preserve MyTB1(Project3D.Tiebacks.GetUpperBound(0))
        MyTB1(0).Pressure = Project3D.Tiebacks(0).Pressure
        Dim j As Integer
        For j = 0 To Project3D.Tiebacks.GetUpperBound(0)
            MyTB1(j) = Project3D.Tiebacks(j)
        Next j
        Dim Pr As Double = Project3D.Tiebacks(0).Pressure 'needed to redo pressure bars

        UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)
        UpdateUnitLists(Project3D.DesignSections(nSectionCur).MyInfo)
        UpdateTBlist(MyTB1)
        CBX_Rtop.Items.Add("None")
        UploadARebarCBX(CBX_Rtop, Rebars, Project3D.DesignSections(0).SizeStandard)
        Dim AllSizes As New SteelStrand
        AllSizes.PopulateComboBox(SteelStrands, CBX_StandardStrands, Project3D.DesignSections(nDesignSection).SizeStandard, True)


        UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, True, ReadCanadianSteelMemberDatabase)
        UpdatePipeListFromDB(vbTab, CBX_Pipe, Project3D.DesignSections(nDesignSection).SizeStandard)

        'DSTRAND
        CBX_Dstrand.BeginUpdate()
        Try
            ' In other unit systems, item 0 becomes 0.525 and item j becomes 0.25*j, each
            ' multiplied by a Dx ratio and rounded to 3 places; for j = 2 that is 0.5 times the
            ' ratio. Any exception is swallowed, so the list keeps its earlier entries.
            If Project3D.GeneralInfo.UnitSystem >= 2 Then

                CBX_Dstrand.Items(0) = Math.Round(0.525 * (UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx), 3) ' xx to inches
                For j = 1 To CBX_Dstrand.Items.Count - 1 Step 1
                    CBX_Dstrand.Items(j) = Math.Round(((0.25 * j) * (UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx)), 3)
                Next
            End If
        Catch ex As Exception
        End Try
        ' Clearing the selection lets the stored Dstrand show as text even when it matches no list
        ' item.
        CBX_Dstrand.SelectedIndex = -1
        CBX_Dstrand.Text = MyTB1(0).Dstrand
        CBX_Dstrand.EndUpdate()

        Update_RedesignItems(Project3D.DesignSections(nSectionCur).DEEP_RED)

        TXT_StrandEffective.Text = tempStrandFactor



        If Project3D.GeneralInfo.UnitSystem > 1 Then FyLim *= (UnitConvert(0).fc / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).fc)
        Try
            ' An nTBindex outside the list is ignored, leaving nothing selected.
            LST_Tiebacks.SelectedIndex = nTBindex
        Catch
        End Try
        ShowDialog()
        If GetValues Then
            GetTiebackValues()
            Call UpdateBitmapsNow(Project3D.DesignSections, True, 0)
            Project3D.ResetALLDesignSections()
            Project3D.UpdateTiebackSectionsInModel()
        End If


        ' Runs whether or not values were applied, so the form cannot be reused once the
        ' constructor returns.
        Dispose()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
