' Constructors for a modal form that edits the project's structural materials. The XML constructor
' only initialises the controls and locale and adds the form's controls to the given XML node. The
' second constructor copies every global material array into local working arrays, each paired
' with an index list that starts as the identity (entry i holds i). It fills the lists, selects
' the requested tab and item, and shows itself as a dialog. It applies the edits to the project
' only when GetVals is set, and it disposes itself before returning.
Imports DeepEx2.MOD_GFRP_Material
Namespace DEEPEX2014
Partial Public Class FRM_StructuralMaterials
  Inherits System.Windows.Forms.Form

  ''' <summary>
  '''  Initilizes Form from Global Data Arrays
  ''' </summary>
  ''' <param name="xDoc"></param>
  ''' <param name="node"></param>
  ''' <remarks></remarks>
  Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
    ' This call is required by the designer.
    InitializeComponent()
    InitFormLocale()
    AddControlFormToXml(Me, xDoc, node)
  End Sub
  ''' <summary>
  '''  Initilizes Form from Local Data Arrays
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal nMat As Integer, ByVal nPage1 As Integer, ByVal UseTableViewB As Boolean)
    ' This call is required by the designer.
    InitializeComponent()
    InitFormLocale()
    ' Table view turns list mode off, and with list mode off the New and Delete buttons are hidden
    ' further down.
    If UseTableViewB Then
      List_ModeB = False
    Else
      List_ModeB = True
    End If

    Dim i As Integer
    Try 'GET NAMES OF STRUCTURAL STEEL
      ' If the library file cannot be read, the empty Catch leaves the steel name combo empty and
      ' construction carries on.
      SteelWorldDir = ParentDirectory & "stlw\"
      tempDataFile = SteelWorldDir & "materlib.CSV"
      Material_ReadNamesfromSteelWDatabase(MSnames, tempDataFile)
      For i = 0 To MSnames.GetUpperBound(0)
        CBX_SteelMat.Items.Add(MSnames(i).ToString)
      Next i
    Catch ex As Exception
    End Try

    'GLOBAL DATA TO LOCAL DATA
    Dim nMaterial As Integer = Project3D.Concrete.GetUpperBound(0)
    ' The global arrays are copied one element at a time with Copy_Material, and the form edits
    ' only these local arrays until the dialog is accepted.
    ReDim Mconc(nMaterial), MCindex(nMaterial)
    For i = 0 To nMaterial
      Copy_Material(Project3D.Concrete(i), Mconc(i))
      MCindex(i) = i
    Next i
    nMaterial = Project3D.Steel.GetUpperBound(0)
    ReDim Msteel(nMaterial), MSindex(nMaterial)
    For i = 0 To nMaterial
      Copy_Material(Project3D.Steel(i), Msteel(i))
      MSindex(i) = i
    Next i
    nMaterial = Project3D.RebarSteel.GetUpperBound(0)
    ReDim Mrebar(nMaterial), MRindex(nMaterial)
    For i = 0 To nMaterial
      Copy_Material(Project3D.RebarSteel(i), Mrebar(i))
      MRindex(i) = i
    Next i
    Try
      ' User and timber materials each have their own Try. If reading the global array's upper
      ' bound throws, that group is skipped and the other groups still load.
      nMaterial = Project3D.UserMat.GetUpperBound(0)
      ReDim Muser(nMaterial), MUindex(nMaterial)
      For i = 0 To nMaterial
        Copy_Material(Project3D.UserMat(i), Muser(i))
        MUindex(i) = i
      Next i
    Catch ex As Exception
    End Try
    Try
      nMaterial = Project3D.Timber.GetUpperBound(0)
      ReDim Mwood(nMaterial), MWindex(nMaterial)
      For i = 0 To nMaterial
        Copy_Material(Project3D.Timber(i), Mwood(i))
        MWindex(i) = i
      Next i
    Catch ex As Exception
    End Try

    ' A unit suffix is appended to each header on every construction. For example, a header "D"
    ' with a UnitD of "mm" becomes "D(mm)".
    COL_DIAM_GFRP.HeaderText = COL_DIAM_GFRP.HeaderText & "(" & Project3D.GeneralInfo.UnitD & ")"
    Col_GFRP_Fy.HeaderText = Col_GFRP_Fy.HeaderText & "(" & Project3D.GeneralInfo.UnitFy & ")"
    LAB_E_GFRP.Text = Project3D.GeneralInfo.UnitFy

    ' GFRP materials are held in a list rather than an array, so the index list is filled by Add
    ' instead of ReDim.
    GFRP_Material.CopyList(GFRP_Materials, Mgfrp)
    Try
      For i = 0 To Mgfrp.Count - 1
        MGFRPindex.Add(i)
      Next i
    Catch ex As Exception
    End Try



    'TRANSFER DATA
    Update_DGRS(Mconc, Msteel, Mrebar)
    Update_LST_Mat(LST_CONC, Mconc)
    Update_LST_Mat(LST_STL, Msteel)
    Update_LST_Mat(LST_REB, Mrebar)
    Update_LST_Mat(LST_User, Muser)
    Update_LST_Mat(LST_WOOD, Mwood)
    Update_LST_GFRP_Mat(LST_GFRP, Mgfrp)
    'UPDATE UNITS
    UpdateMyUnits(Project3D.GeneralInfo)
    'SElect first Materials
    Try
      ' nPage1 selects the tab, and nMat is applied only to that tab's list. For example, nPage1 =
      ' 2 and nMat = 4 selects rebar item 4. If nMat is out of range, the exception is swallowed
      ' and the lists after it stay unselected.
      TabCon.SelectedIndex = nPage1
      Select Case nPage1
        Case 0  'Steel Design Section
          LST_CONC.SelectedIndex = 0
          LST_STL.SelectedIndex = nMat
          LST_REB.SelectedIndex = 0
          ' An empty user or timber list gets -1 (no selection), because setting index 0 on an
          ' empty list would throw.
          LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
          LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
          LST_GFRP.SelectedIndex = 0
        Case 1
          LST_CONC.SelectedIndex = nMat
          LST_STL.SelectedIndex = 0
          LST_REB.SelectedIndex = 0
          LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
          LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
          LST_GFRP.SelectedIndex = 0
        Case 2
          LST_CONC.SelectedIndex = 0
          LST_STL.SelectedIndex = 0
          LST_REB.SelectedIndex = nMat
          LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
          LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
          LST_GFRP.SelectedIndex = 0
        Case 3
          LST_CONC.SelectedIndex = 0
          LST_STL.SelectedIndex = 0
          LST_REB.SelectedIndex = 0
          LST_User.SelectedIndex = nMat
          LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
          LST_GFRP.SelectedIndex = 0
        Case 4
          LST_CONC.SelectedIndex = 0
          LST_STL.SelectedIndex = 0
          LST_REB.SelectedIndex = 0
          LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
          LST_WOOD.SelectedIndex = nMat
          LST_GFRP.SelectedIndex = 0
        Case 5
          LST_CONC.SelectedIndex = 0
          LST_STL.SelectedIndex = 0
          LST_REB.SelectedIndex = 0
          LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
          LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
          LST_GFRP.SelectedIndex = nMat
      End Select
    Catch ex As Exception
    End Try
    Me.CBX_ConcStandard.SelectedIndex = 0
    Me.CBX_RebarStandard.SelectedIndex = 0
    If List_ModeB = False Then
      Me.BTNNew.Visible = False
      Me.BTNDelete.Visible = False
    End If
    ' ShowDialog blocks until the form closes. Everything below it runs afterwards, inside the
    ' constructor.
    ShowDialog()
    If GetVals Then
      GetMatVals()
      Try
        ' The index lists are passed together with the project's section, wall, strut and tieback
        ' collections and the updated material arrays. Any failure here is silently ignored, and
        ' the refresh still runs.
        Examine_NewMaterials(MSindex, MCindex, MRindex, MUindex, Project3D.DesignSections, Project3D.Buildings, Project3D.Slabs, Project3D.Struts, Project3D.Tiebacks, Project3D.WallSections, Project3D.RT_WallSections, Project3D.WaleSections, Project3D.Steel, Project3D.Concrete, Project3D.RebarSteel, Project3D.UserMat, Project3D.GeneralInfo, Mwood, MWindex, Project3D)
      Catch ex As Exception
      End Try
      ' The design section bitmaps are redrawn and the section shapes and centroids are rebuilt so
      ' they reflect the changed materials.
      UpdateBitmapsNow(Project3D.DesignSections, True, 0)
      Project3D.ResetALLDesignSections() 'Update sectionshapes and CG
    End If
    Try
      ' The form disposes itself, so the caller receives an instance that has already closed and
      ' been disposed.
      Me.Dispose()
    Catch ex As Exception
    End Try
  End Sub

  Private GridsAreUpdatingB As Boolean = False
  Private List_ModeB As Boolean = True

  Private MGFRPindex As New List(Of Integer)
End Class 'FRM_StructuralMaterials
End Namespace
