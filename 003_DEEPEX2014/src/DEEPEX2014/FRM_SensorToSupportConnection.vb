' Edits, in a modal dialog, the link between one structural item and a list of site sensor
' channels, each channel entry carrying a point position and a local-system flag. Each constructor
' clones the passed connector into the working copy s, fills the sensor tree and the form, then
' blocks in ShowDialog. Only when GetVals was set by OK does it copy s back through the ByRef
' argument. Two modes share the controls: project mode picks anchors, struts, wale segments or
' extruded structures from a Project3D_Deep with TYPE 0 to 3, and design-section mode picks from a
' DesignSection with TYPE 1000 to 1005. LST rows and SENSOR_CONNECT entries stay aligned by
' position, which the selection, edit, delete and import handlers all rely on.
Imports DeepExLink
Imports MOD_3D_Project
Imports MOD_ExtrudedStructure
Imports MOD_Sensors_To_Supports
Imports MOD_TiltMeter
Namespace DEEPEX2014
Public Class FRM_SensorToSupportConnection
    ''' <summary>
    ''' Working copy that every handler edits; the caller's argument is reassigned from it only
    ''' after OK, so on Cancel the ByRef argument is never replaced.
    ''' </summary>
    Dim s As New SensorToSupportConnector
    ''' <summary>
    ''' Set only by BTN_Ok_Click; the constructors read it after ShowDialog returns to decide
    ''' whether to write s back.
    ''' </summary>
    Public GetVals As Boolean
    Dim P31 As Project3D_Deep
    Dim MySite1 As Saite
    ''' <summary>
    ''' Selects the design-section branch in the type and item handlers instead of the project
    ''' branch.
    ''' </summary>
    Dim UseDesignSectionRef As Boolean
    Dim DS1 As MOD_DesignSectionClass.DesignSection
    ''' <summary>
    ''' Project mode: P31 and MySite1 are assigned before UpdateFRM, because setting
    ''' CBX_TYPE.SelectedIndex there fires CBX_TYPE_SelectedIndexChanged, which fills CBX_ITEM from
    ''' P31.
    ''' </summary>
    Sub New(ByRef o As Object, ByRef MyS As Object, ByRef p33 As Object)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If o IsNot Nothing Then s = o.clone()
        P31 = CType(p33, Project3D_Deep)
        MySite1 = CType(MyS, Saite)
        CBX_TYPE.Items.RemoveAt(3)
        If MySite1 IsNot Nothing Then
            Try
                ' An exception while filling the tree is swallowed, so a failure here still lets
                ' the dialog open.
                UpdateSensorTreeView(TREE_SENSORS, MySite1.Sensors)
            Catch ex As Exception

            End Try
        End If
        UpdateFRM(s, p33)
        ShowDialog()
        If GetVals Then
            ' The type is read from the combo box rather than from s, since changing the category
            ' in CBX_TYPE does not itself write s.TYPE.
            s.TYPE = CBX_TYPE.SelectedIndex
            o = s.clone
        End If
    End Sub
    ''' <summary>
    ''' Variant fixed to the external-structure category: the type is forced to index 3 and locked,
    ''' and a non-empty FixedGoogleID also locks the item box, so the item stays the one UpdateFRM
    ''' selects from s.ITEM_TAG.
    ''' </summary>
    Sub New(ByRef o As Object, ByRef MyS As Object, ByRef p33 As Object, ByRef FixedGoogleID As Object)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If o IsNot Nothing Then s = o.clone()
        P31 = CType(p33, Project3D_Deep)
        MySite1 = CType(MyS, Saite)
        ' Setting the index fires CBX_TYPE_SelectedIndexChanged, which needs P31, assigned just
        ' above, to list the extruded structures.
        CBX_TYPE.SelectedIndex = 3
        CBX_TYPE.Enabled = False

        GroupBox1.Text = "1. Select External Structure"

        If MySite1 IsNot Nothing Then
            Try
                UpdateSensorTreeView(TREE_SENSORS, MySite1.Sensors)

            Catch ex As Exception

            End Try
        End If
        UpdateFRM(s, p33)
        If FixedGoogleID <> "" Then
            CBX_ITEM.Enabled = False
        End If
        ShowDialog()
        If GetVals Then
            s.TYPE = CBX_TYPE.SelectedIndex
            o = s.clone
        End If
    End Sub

    ''' <summary>
    ''' Design-section mode: UseDesignSectionRef is set before any combo is touched so the
    ''' SelectedIndexChanged handlers take the design-section branch, and the site comes from the
    ''' shared MySite rather than from an argument.
    ''' </summary>
    Friend Sub New(ByRef o As SensorToSupportConnector, ByRef DS As MOD_DesignSectionClass.DesignSection)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        UseDesignSectionRef = True
        MySite1 = MySite
        If MySite1 IsNot Nothing Then
            Try
                UpdateSensorTreeView(TREE_SENSORS, MySite1.Sensors)
            Catch ex As Exception

            End Try

        End If
        UpdateCBXforDSoption(CBX_TYPE)
        PAN_Y.Visible = False
        If o IsNot Nothing Then s = o.clone()
        ' DS1 must be assigned before UpdateFRM_DS, whose SelectedIndex change makes
        ' CBX_TYPE_SelectedIndexChanged list items from DS1.
        DS1 = DS
        UpdateFRM_DS(s, DS1)
        ShowDialog()
        If GetVals Then
            ' An unselected type (-1) is stored as 1000; choosing Support, index 2, stores 1002.
            s.TYPE = Math.Max(CBX_TYPE.SelectedIndex + 1000, 1000)
            o = s.clone
        End If
    End Sub
    ''' <summary>
    ''' The order of these entries is a contract: entry k stands for TYPE 1000 + k in UpdateFRM_DS,
    ''' UpdateCBXSupDS and CBX_ITEM_SelectedIndexChanged.
    ''' </summary>
    Private Sub UpdateCBXforDSoption(ByRef C As ComboBox)
        C.Items.Clear()
        C.Items.Add("Not connected")
        C.Items.Add("Wall")
        C.Items.Add("Support")
        C.Items.Add("Wall element")
        C.Items.Add("Support element")
        C.Items.Add("Tunnel")
    End Sub
    ''' <summary>
    ''' Shows a project-mode connector: selects the type, shows the linked item's name found by
    ''' ITEM_TAG, and rebuilds LST with one row per SENSOR_CONNECT entry. For types 0 to 2 only the
    ''' text is set, and an unknown tag leaves the item box as the type change left it.
    ''' </summary>
    Private Sub UpdateFRM(ByRef s1 As SensorToSupportConnector, ByRef p3 As Project3D_Deep)
        CBX_TYPE.SelectedIndex = s1.TYPE
        Select Case s1.TYPE
            Case 0
                Dim A = MOD_Anchors3D.Anchor3D.ReturnFromTag(p3.Anchors3D, s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.Name
                End If
            Case 1
                Dim A = MOD_Struts3D.Strut3DD.ReturnFromTag(p3.Struts3D, s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.Name
                End If
            Case 2
                Dim A = MOD_Wales3D.WaleSegment.ReturnFromTag(p3.WaleSegments, s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.Name
                End If
            Case 3
                ' Extruded structures are matched by ITEM_TAG, which CBX_ITEM_SelectedIndexChanged
                ' fills with the structure's GoogleID rather than a Tag.
                Dim i = MOD_ExtrudedStructure.ExtrudedStructure.ReturnIndexFromList(p3.ExtrudedStructures, s1.ITEM_TAG)
                If i >= 0 Then
                    CBX_ITEM.Text = p3.ExtrudedStructures(i).Name
                    ' Selecting the index also fires CBX_ITEM_SelectedIndexChanged, which rewrites
                    ' ITEM_TAG and ITEM_NAME of s from the same structure.
                    CBX_ITEM.SelectedIndex = i
                End If

        End Select
        LST.Items.Clear()


        ' The handlers below match LST rows to SENSOR_CONNECT by position. An entry whose sensor
        ' is no longer on the site shows as "Missing sensor", and one whose channel index lies
        ' outside 0 to Count-1 shows the sensor name only, so every entry keeps its row.
        For Each k In s1.SENSOR_CONNECT
            Dim SC As SensorCollection = MOD_TiltMeter.SensorCollection.SelectSensorByTag(k.SensorTag, MySite1.Sensors)
            Dim C As String = "Missing sensor"
            If SC IsNot Nothing Then
                C = SC.Name
                If k.ChannelIndex >= 0 Then
                    If k.ChannelIndex <= SC.Sensors.Count - 1 Then
                        C = C & ": Channel " & SC.Sensors.Item(k.ChannelIndex).Name
                    End If
                End If
            End If
            LST.Items.Add(C)
        Next
    End Sub
    ''' <summary>
    ''' Shows a design-section connector. Any TYPE below 1000, such as a project code 2, is first
    ''' raised to 1000 (not connected), and the combo index is TYPE minus 1000, so 1004 selects
    ''' Support element.
    ''' </summary>
    Private Sub UpdateFRM_DS(ByRef s1 As SensorToSupportConnector, ByRef DS As MOD_DesignSectionClass.DesignSection)
        s1.TYPE = Math.Max(s1.TYPE, 1000)
        CBX_TYPE.SelectedIndex = Math.Max(s1.TYPE - 1000, 0)
        Select Case s1.TYPE
            Case 1000
                CBX_ITEM.Text = ""
            Case 1002
                Dim A = DS.GetSupportByTag(s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.GetDescription(True)
                End If

            ' Walls and wall elements are identified by their list position stored in ITEM_TAG,
            ' not by a tag, so the Try covers a tag that does not convert to Integer or an index
            ' the section lacks; the text is then left as it is.
            Case 1001
                Try
                    Dim A As Integer = s1.ITEM_TAG
                    ' The comparison uses <= because GetNumberOfWalls is treated as the last wall
                    ' index, both here and in UpdateCBXSupDS, which lists walls 0 to that value
                    ' inclusive.
                    If A <= DS.GetNumberOfWalls Then
                        CBX_ITEM.Text = DS.MyWall(A).Name
                    End If
                Catch ex As Exception

                End Try
            Case 1003
                Try
                    Dim A As Integer = s1.ITEM_TAG
                    If DS.WallElements IsNot Nothing Then
                        If A <= DS.WallElements.Count - 1 Then
                            CBX_ITEM.Text = DS.WallElements(A).Name
                        End If
                    End If
                Catch ex As Exception

                End Try
            Case 1005
                Dim A = DS.GetTunnelInstanceByTag(s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.Name
                End If
            Case 1004
                Dim A = DS.GetSupportElementByTag(s1.ITEM_TAG)
                If A IsNot Nothing Then
                    CBX_ITEM.Text = A.Name
                End If
        End Select
        LST.Items.Clear()

        ' Same row rules as in UpdateFRM: ChannelIndex 2 on a collection of three channels shows
        ' the third channel's name, while ChannelIndex 3 shows the collection name alone.
        For Each k In s1.SENSOR_CONNECT
            Dim SC As SensorCollection = MOD_TiltMeter.SensorCollection.SelectSensorByTag(k.SensorTag, MySite1.Sensors)
            Dim C As String = "Missing sensor"
            If SC IsNot Nothing Then
                C = SC.Name
                If k.ChannelIndex >= 0 Then
                    If k.ChannelIndex <= SC.Sensors.Count - 1 Then
                        C = C & ": Channel " & SC.Sensors.Item(k.ChannelIndex).Name
                    End If
                End If
            End If
            LST.Items.Add(C)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the sensor tree: the children of the fourteen top-level category nodes (0 to 13)
    ''' are cleared, then each collection becomes a node under the category of its GeneralType, with
    ''' unmatched types under node 13.
    ''' </summary>
    Private Sub UpdateSensorTreeView(ByRef T As TreeView, ByRef L As List(Of SensorCollection))
        T.Nodes(0).Nodes.Clear()
        T.Nodes(1).Nodes.Clear()
        T.Nodes(2).Nodes.Clear()
        T.Nodes(3).Nodes.Clear()
        T.Nodes(4).Nodes.Clear()
        T.Nodes(5).Nodes.Clear()
        T.Nodes(6).Nodes.Clear()
        T.Nodes(7).Nodes.Clear()
        T.Nodes(8).Nodes.Clear()
        T.Nodes(9).Nodes.Clear()
        T.Nodes(10).Nodes.Clear()
        T.Nodes(11).Nodes.Clear()
        T.Nodes(12).Nodes.Clear()
        T.Nodes(13).Nodes.Clear()



        ' One counter runs across all categories, so each node name carries a distinct number even
        ' when collections share a name; a tilt meter named A that is third in L becomes n0_2A.
        Dim i As Integer = -1
        For Each s As SensorCollection In L
            Select Case s.GeneralType
                Case YieldPointLink.BaseClasses.SensorType.TIlt_meter_SENSOR ' = 1
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n0_" & i & s.Name
                    ' The collection TAG on this node and on its channel children is what
                    ' BTN_Import uses to find the collection again.
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(0).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.Load_CELL_SENSOR ' = 2
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n1_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(1).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.STRAIN_GAGE_SENSOR '= 3
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n2_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(2).Nodes.Add(v)

                ' Crack meters get no channel children, so BTN_Import, which accepts only
                ' channel-level nodes, cannot take a channel from them.
                Case YieldPointLink.BaseClasses.SensorType.CRACK_METER '= 6
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n3_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    T.Nodes(3).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.Pressure_CELL_SENSOR '= 4
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n4_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(4).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.extensometer '= 7
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n5_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(5).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.TEMPERATURE_SENSOR '= 8
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n6_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(6).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.SOLID_STRESS_SENSOR '= 9
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n7_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(7).Nodes.Add(v)

                Case YieldPointLink.BaseClasses.SensorType.SLOUGH_LEVELS_SENSOR '= 10
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n8_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(8).Nodes.Add(v)
                Case YieldPointLink.BaseClasses.SensorType.Piezometer '= 11
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n9_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(9).Nodes.Add(v)
                Case YieldPointLink.BaseClasses.SensorType.Convergence  '= 12
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n10_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(10).Nodes.Add(v)
                Case YieldPointLink.BaseClasses.SensorType.Rebar_Bolt_Force_CELL_SENSOR ' = 5
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n11_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(11).Nodes.Add(v)
                Case 13
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n11_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(12).Nodes.Add(v)
                Case Else
                    i += 1
                    Dim v As New TreeNode
                    v.Name = "n13_" & i & s.Name
                    v.Tag = s.TAG
                    v.Text = s.Name
                    v.Checked = s.IsActive
                    AddChannelNodes(v, s)
                    T.Nodes(13).Nodes.Add(v)

            End Select


        Next
    End Sub
    ''' <summary>
    ''' Adds one child per channel in order, numbered from 1 in text and name, e.g. "3: name:
    ''' description" named v.Name &amp; "_3"; its 0-based node Index, 2 here, is the channel
    ''' position BTN_Import stores.
    ''' </summary>
    Private Sub AddChannelNodes(ByRef v As TreeNode, ByRef s As SensorCollection)
        Dim chn As Integer = 0
        For Each c In s.Sensors
            chn += 1
            Dim z As String = chn & ": " & c.Name & ": " & SensorChannel.GetDescription(c.TYPE)
            Dim chnode As New TreeNode
            chnode.Name = v.Name & "_" & chn
            chnode.Text = z
            chnode.Tag = s.TAG
            v.Nodes.Add(chnode)

        Next
    End Sub
    ''' <summary>
    ''' LST row N edits SENSOR_CONNECT(N); with no selection the position editor GRB_2 is hidden.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then
            GRB_2.Visible = False
            Exit Sub
        End If
        GRB_2.Visible = True
        UpdateS1(s.SENSOR_CONNECT(N))


    End Sub
    ''' <summary>
    ''' Loads one entry's flag and N3 coordinates into the editor, converting the numbers to text
    ''' implicitly.
    ''' </summary>
    Private Sub UpdateS1(ByRef t As SensorLocationConnection)
        CHK_UseLocalSystem.Checked = t.UseLocalSystem
        TXT_X.Text = t.N3.x
        TXT_Y.Text = t.N3.y
        TXT_Z.Text = t.N3.z
    End Sub
    ''' <summary>
    ''' Writes X back only for the selected entry and only when the text is numeric; otherwise the
    ''' error icon is shown and the stored value is kept. The error is cleared first so a corrected
    ''' value removes the old icon.
    ''' </summary>
    Private Sub TXT_x_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Invalid number")
            Exit Sub
        End If
        s.SENSOR_CONNECT(N).N3.x = sender.Text
    End Sub
    ''' <summary>
    ''' Same rule as TXT_x_Validated, for the Y coordinate.
    ''' </summary>
    Private Sub TXT_Y_Validated(sender As Object, e As EventArgs) Handles TXT_Y.Validated
        ErrorProvider1.SetError(sender, "")
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Invalid number")
            Exit Sub
        End If
        s.SENSOR_CONNECT(N).N3.y = sender.Text
    End Sub
    ''' <summary>
    ''' Same rule as TXT_x_Validated, for the Z coordinate.
    ''' </summary>
    Private Sub TXT_z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Invalid number")
            Exit Sub
        End If
        s.SENSOR_CONNECT(N).N3.z = sender.Text
    End Sub
    ''' <summary>
    ''' Handles Click, so the flag is written when the user toggles the box, not when UpdateS1 sets
    ''' Checked in code.
    ''' </summary>
    Private Sub CHK_UseLocalSystem_Click(sender As Object, e As EventArgs) Handles CHK_UseLocalSystem.Click
        ErrorProvider1.SetError(sender, "")
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        s.SENSOR_CONNECT(N).UseLocalSystem = CHK_UseLocalSystem.Checked
    End Sub

    ''' <summary>
    ''' Removes the entry and its row at the same position to keep them aligned, then selects the
    ''' row before it, or the first row: deleting row 0 of three selects the new row 0, and deleting
    ''' row 2 selects row 1.
    ''' </summary>
    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        s.SENSOR_CONNECT.RemoveAt(N)
        LST.Items.RemoveAt(N)
        If LST.Items.Count > 0 Then LST.SelectedIndex = Math.Max(0, N - 1)

    End Sub

    ''' <summary>
    ''' Refills the item list for the new category; the stored ITEM_TAG changes only once an item is
    ''' picked in CBX_ITEM. In design-section mode the index is offset by 1000 to match the stored
    ''' TYPE codes.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        If UseDesignSectionRef Then
            Dim q = CBX_TYPE.SelectedIndex + 1000
            UpdateCBXSupDS(DS1, CBX_ITEM, q)
        Else
            UpdateCBXSup(P31, CBX_ITEM, CBX_TYPE.SelectedIndex)
        End If
    End Sub
    ''' <summary>
    ''' Items are added in collection order, which CBX_ITEM_SelectedIndexChanged relies on to map a
    ''' selected index back to Item(i) of the same collection.
    ''' </summary>
    Private Sub UpdateCBXSup(ByRef P3 As Project3D_Deep, ByRef C As ComboBox, ByRef ItmType As Integer)
        C.Items.Clear()
        Select Case ItmType
            Case 0
                For Each a In P3.Anchors3D
                    C.Items.Add(a.Name)
                Next
            Case 1
                For Each a In P3.Struts3D
                    C.Items.Add(a.Name)
                Next
            Case 2
                For Each a In P3.WaleSegments
                    C.Items.Add(a.Name)
                Next
            Case 3
                For Each a In P3.ExtrudedStructures
                    C.Items.Add(a.Name)
                Next

        End Select
    End Sub

    ''' <summary>
    ''' Not connected (1000) leaves the list empty; walls are shown with their index as a prefix,
    ''' e.g. "0:Name", since that index is what gets stored as ITEM_TAG.
    ''' </summary>
    Private Sub UpdateCBXSupDS(ByRef D As MOD_DesignSectionClass.DesignSection, ByRef C As ComboBox, ByRef ItmType As Integer)
        C.Items.Clear()
        Select Case ItmType
            Case 1000
            Case 1001
                Dim n = D.GetNumberOfWalls
                For i = 0 To n
                    C.Items.Add(i & ":" & D.MyWall(i).Name)
                Next

            Case 1002
                Dim n = D.Supports.Count - 1
                For i = 0 To n
                    C.Items.Add(D.Supports(i).GetDescription(True))
                Next
            Case 1003
                For Each a In D.WallElements
                    C.Items.Add(a.Name)
                Next
            Case 1004
                For Each a In D.SupportElements
                    C.Items.Add(a.Name)
                Next
            Case 1005
                For Each a In D.TunnelInstances
                    C.Items.Add(a.Name)
                Next


        End Select
    End Sub
    ''' <summary>
    ''' Turns the selected index into the stored link. Walls and wall elements store the position
    ''' itself, supports, support elements, tunnels and project items their Tag, and extruded
    ''' structures their GoogleID. Not connected (1000) leaves ITEM_TAG and ITEM_NAME unchanged.
    ''' </summary>
    Private Sub CBX_ITEM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ITEM.SelectedIndexChanged
        Dim i As Integer = CBX_ITEM.SelectedIndex
        If i < 0 Then Exit Sub

        If UseDesignSectionRef Then

            Select Case CBX_TYPE.SelectedIndex + 1000
                Case 1000
                Case 1001
                    s.ITEM_TAG = i
                    s.ITEM_NAME = DS1.MyWall(i).Name
                Case 1002
                    s.ITEM_TAG = DS1.Supports(i).Tag
                    s.ITEM_NAME = DS1.Supports(i).GetDescription(True)
                Case 1003
                    s.ITEM_TAG = i
                    s.ITEM_NAME = DS1.WallElements(i).Name
                Case 1004
                    s.ITEM_TAG = DS1.SupportElements.Item(i).Tag
                    s.ITEM_NAME = DS1.SupportElements.Item(i).Name

                Case 1005
                    s.ITEM_TAG = DS1.TunnelInstances.Item(i).Tag
                    s.ITEM_NAME = DS1.TunnelInstances.Item(i).Name

            End Select
        Else
            Select Case CBX_TYPE.SelectedIndex
                Case 0
                    s.ITEM_TAG = P31.Anchors3D.Item(i).Tag
                    s.ITEM_NAME = P31.Anchors3D.Item(i).Name
                Case 1
                    s.ITEM_TAG = P31.Struts3D.Item(i).Tag
                    s.ITEM_NAME = P31.Struts3D.Item(i).Name
                Case 2
                    s.ITEM_TAG = P31.WaleSegments.Item(i).Tag
                    s.ITEM_NAME = P31.WaleSegments.Item(i).Name
                Case 3
                    s.ITEM_TAG = P31.ExtrudedStructures.Item(i).GoogleID
                    s.ITEM_NAME = P31.ExtrudedStructures.Item(i).Name
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Hiding the form ends ShowDialog with GetVals still False, so the constructor does not copy s
    ''' back.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only channel nodes pass the level check; their Tag is the parent collection's TAG and their
    ''' Index is the 0-based channel position within it.
    ''' </summary>
    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        If TREE_SENSORS.SelectedNode Is Nothing Then Exit Sub
        Dim T As Integer = TREE_SENSORS.SelectedNode.Level
        If T <= 1 Then Exit Sub
        Dim x As String = TREE_SENSORS.SelectedNode.Tag
        Dim SC = MOD_TiltMeter.SensorCollection.SelectSensorByTag(x, MySite1.Sensors)
        If SC Is Nothing Then Exit Sub
        Dim i = TREE_SENSORS.SelectedNode.Index
        Dim t1 As New SensorLocationConnection
        t1.SensorTag = SC.TAG
        t1.ChannelIndex = i
        ' New entries default to the local system, with N3 as SensorLocationConnection creates it.
        t1.UseLocalSystem = True
        s.SENSOR_CONNECT.Add(t1)
        Dim C As String = SC.Name
        C = C & ": Channel " & SC.Sensors.Item(t1.ChannelIndex).Name
        LST.Items.Add(C)
        ' Selecting the new row fires LST_SelectedIndexChanged, which opens its coordinates in
        ' GRB_2 for editing.
        LST.SelectedIndex = LST.Items.Count - 1

    End Sub

    ''' <summary>
    ''' GetVals is set before hiding because the constructor reads it as soon as ShowDialog returns.
    ''' </summary>
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub
End Class
End Namespace
