' Edits one footing of a design section in a modal dialog and, once it closes, applies or discards
' the edits. Each editing constructor fills the material lists and controls from the footing and
' takes a working copy into tempFT before ShowDialog blocks. After the dialog closes, GetVals
' decides the path: True asks to reset existing results if needed, writes the form back with
' GetMyForm, recalculates load groups when LoadingMode is 1 and re-examines links. False is
' treated as cancel, which may remove a newly added footing, here or in Dispose. Each editing
' constructor hides and disposes its own instance before returning.
Imports DEEPEX2014.MOD_Reinforcement
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_SectionDrawing

Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only when iMode is 0 in the index-based constructor; while True and GetVals is False,
    ''' Dispose removes the footing from Project3D.Footings.
    ''' </summary>
    Public NewFoot As Boolean = False
    ''' <summary>
    ''' Index of the new footing; 0 makes a cancel clear the whole footing collection instead of
    ''' removing one item.
    ''' </summary>
    Public nF1 As Integer
    ''' <summary>
    ''' Taken from the section's ProjectInfo.Left and Right when the dialog opens.
    ''' </summary>
    Dim MyXmin As Double
    Dim MyXmax As Double
    ''' <summary>
    ''' Working copy filled through Copy(tempFT, True, False); the slab strip form data and the
    ''' DGV_R grid are loaded from it.
    ''' </summary>
    Dim tempFT As New Footing(False)
    ''' <summary>
    ''' Read once ShowDialog returns: True means apply the edited values, False is handled as
    ''' cancel.
    ''' </summary>
    Dim GetVals As Boolean = False
    ''' <summary>
    ''' Index into Project3D.DesignSections used for stages, limits, resets and link checks.
    ''' </summary>
    Dim nSectionCur As Integer
    Dim nStages As Integer
    Dim iStage As Integer
    Friend WithEvents PAN_CONC As System.Windows.Forms.Panel
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents CBX_MaterialType As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_MATCH_EMBED As Elegant.Ui.Button
    Friend WithEvents BTN_MATCH_PILE_LENGTHS As Elegant.Ui.Button
    Friend WithEvents BTN_REGEN_PLACED_R As Elegant.Ui.Button
    Friend WithEvents CHK_rigidPerimeter As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_SideWalls As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_SIDE_WALLS As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_SideWall_T As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents TXT_SideWall_H As System.Windows.Forms.TextBox
    Friend WithEvents Label50ss As System.Windows.Forms.Label
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_L As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ROT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents COL_Px As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Py As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Pz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Embed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_USE_PLATE As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_PLATE_B As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PLATE_T As System.Windows.Forms.DataGridViewTextBoxColumn
    Public control_pressed As Boolean = False
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Builds the controls and records them into the given XML node through AddControlFormToXml
    ''' without showing the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Edits the footing at index nF of Project3D.Footings; iMode 0 marks it as newly added so a
    ''' cancel removes it again.
    ''' </summary>
    Public Sub New(ByVal iMode As Integer, ByVal nF As Integer, ByVal nU As Integer, ByVal MyN As Integer, ByVal InputIsBuilding As Boolean, ByVal nBldg As Integer, ByVal ni As Integer, ByVal nj As Integer, ByVal nSectionCur1 As Integer)
        MyBase.New()
        Dim ftitle As String
        Dim response As Integer
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        nSectionCur = nSectionCur1
        CHK_rigidPerimeter.Visible = True
        nStages = Project3D.DesignSections(nSectionCur).Nstages
        iStage = MyN
        If iMode = 0 Then
            NewFoot = True
            nF1 = nF
        End If
        UpdateMyUnits(nU)
        'Get information for combo boxes
        UpdateMaterialList(CBX_ConcreteMat, Project3D.Concrete)
        UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
        UpdateMaterialList(CBX_STEEL_MATERIAL, Project3D.Steel)
        MyXmin = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
        MyXmax = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
        ' The copy is taken before UpdateMyForm so the slab strip helpers below read the footing
        ' as it was on opening.
        Project3D.Footings.Item(nF).Copy(tempFT, True, False)

        PAN_LAT_FORCE.Visible = False

        'Update all data grid views
        'update the footing data
        UpdateMyForm(Project3D.Footings.Item(nF), MyN)
        'set up the popup menu
        PopupMenu1.Items.Add(TOG_SHAPE_RECT)
        PopupMenu1.Items.Add(TOG_SHAPE_CIRC)
        PopupMenu1.Items.Add(TOG_SHAPE_TRIG)
        PopupMenu1.Items.Add(TOG_SHAPE_HEX)
        PopupMenu1.Items.Add(TOG_SHAPE_OCT)
        PopupMenu1.Items.Add(TOG_SHAPE_USER)
        'update slab rebar properties combo boxes
        UpdateSlabReinfGeneral()
        UpdateSlabStripFormData(tempFT)
        UpdateDVG_SlabStrips(DGV_R, tempFT)
        ' Blocks until the user closes the dialog; every step after this handles the result.
        ShowDialog()
        Try
            If GetVals = True Then
                ' Changing a footing invalidates existing results, so the user must confirm;
                ' answering No leaves via Exit Try without writing anything back or checking
                ' links.
                If IsCalculated Then
                    ftitle = "This action will reset all calculation results." & vbCrLf
                    ftitle += "Do you want to proceed?"
                    Beep()
                    response = MsgBox(ftitle, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                    If response = vbYes Then
                        IsCalculated = False
                        ResetCalculatedDesignSection(Project3D.DesignSections(nSectionCur), False)
                    Else
                        Exit Try
                    End If
                End If
                ' Writes the control values into the stored footing for stage MyN; it must run
                ' before the loads and links are refreshed.
                GetMyForm(Project3D.Footings.Item(nF), MyN)
                ' With LoadingMode 1 each load group is recalculated for every stage of the
                ' section, with -1 passed as the last argument.
                If Project3D.Footings.Item(nF).LoadingMode = 1 Then
                    For Each LG In Project3D.Footings.Item(nF).MyLoads
                        LG.CalculateAllLoadsAllStages(Project3D.DesignSections(nSectionCur), -1)
                    Next
                End If
                ' Runs after the write-back so links across the design sections see the new
                ' footing data.
                Call ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            Else  'cancel has been pressed
                ' A new footing is removed on cancel only when the input is not a building; nF1 of
                ' 0 clears the collection, otherwise the last item goes, so the new footing must
                ' be the last one added.
                If NewFoot = True And InputIsBuilding = False Then
                    If nF1 = 0 Then
                        Project3D.Footings.Clear()
                    Else
                        Project3D.Footings.RemoveAt(Project3D.Footings.Count - 1)
                    End If
                    ' Clearing the flag stops Dispose from removing a second footing for the same
                    ' cancel.
                    NewFoot = False
                End If
            End If
        Catch ex As Exception
            ' Any error is shown with its full text, and the form is still hidden and disposed
            ' afterwards.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "DEEP: Error with footing form")
        End Try
        Try
            ' Failures while closing are ignored, and the instance is disposed before the
            ' constructor returns.
            Me.Hide()
            Me.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Edits the given footing object directly; this path has no new-footing handling, no removal
    ''' on cancel, no shape items in the popup menu and no DGV_R refresh.
    ''' </summary>
    Public Sub New(ByVal iMode As Integer, ByRef footingref As Footing, ByVal nU As Integer, ByVal MyN As Integer, ByVal InputIsBuilding As Boolean, ByVal nBldg As Integer, ByVal ni As Integer, ByVal nj As Integer, ByVal nSectionCur1 As Integer)
        MyBase.New()
        Dim ftitle As String
        Dim response As Integer
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        nSectionCur = nSectionCur1
        nStages = Project3D.DesignSections(nSectionCur).Nstages
        iStage = MyN
        UpdateMyUnits(nU)
        'Get information for combo boxes
        UpdateMaterialList(CBX_ConcreteMat, Project3D.Concrete)
        UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
        UpdateMaterialList(CBX_STEEL_MATERIAL, Project3D.Steel)
        MyXmin = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
        MyXmax = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
        ' Snapshot for the slab strip data, taken before the controls are filled from footingref.
        footingref.Copy(tempFT, True, False)

        PAN_LAT_FORCE.Visible = False

        'Update all data grid views
        'update the footing data
        UpdateMyForm(footingref, MyN)
        'update slab rebar properties combo boxes
        UpdateSlabReinfGeneral()
        UpdateSlabStripFormData(tempFT)
        ShowDialog()
        Try
            If GetVals = True Then
                If IsCalculated Then
                    ftitle = "This action will reset all calculation results." & vbCrLf
                    ftitle += "Do you want to proceed?"
                    Beep()
                    response = MsgBox(ftitle, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                    If response = vbYes Then
                        IsCalculated = False
                        ResetCalculatedDesignSection(Project3D.DesignSections(nSectionCur), False)
                    Else
                        Exit Try
                    End If
                End If
                ' Writes back into the caller's object, so the change shows through the reference
                ' the caller passed in.
                GetMyForm(footingref, MyN)
                If footingref.LoadingMode = 1 Then
                    For Each LG In footingref.MyLoads
                        LG.CalculateAllLoadsAllStages(Project3D.DesignSections(nSectionCur), -1)
                    Next
                End If
                Call ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "DEEP: Error with footing form")
        End Try
        Try
            Me.Hide()
            Me.Dispose()
        Catch
        End Try
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' On explicit disposal, a new footing whose edits were not applied is removed: nF1 of 0
        ' clears the collection, and otherwise index nF1 - 1 goes, so nF1 = 3 removes the item at
        ' index 2. This runs only while components is set, and here it covers building input,
        ' where the constructor's cancel branch leaves NewFoot True.
        If disposing Then
            If Not (components Is Nothing) Then
                If NewFoot = True Then
                    If GetVals = False Then
                        If nF1 = 0 Then
                            Project3D.Footings.Clear()
                        Else
                            Project3D.Footings.RemoveAt(nF1 - 1)
                        End If
                    End If
                End If
                components.Dispose()
            End If
        End If
        ' Base disposal runs in every case, whether or not the footing cleanup above ran.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
