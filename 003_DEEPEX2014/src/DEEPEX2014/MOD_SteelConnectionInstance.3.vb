' Turns the design results stored on steel connection instances into string grids for summary and
' report tables, and adds helpers for stub connectors, base-plate welds and critical load stages.
' Each grid is indexed T(field, column), with header text in the first column or columns and one
' column per connection, weld or equation after that. The two summary builders take a list of
' connections and can keep only those whose Z lies within 0.5 of a given elevation. They resolve
' waler and strut names through tag lookups in the Project3D_Deep, and they call the instance
' helpers below (HasStubConnection, ReturnStiffenerDescribe) for each connection. The
' critical-stage functions scan the per-stage results in RES for the highest ratio and then fetch
' that stage again by its number.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelConnectionData.XAML_Draw
Imports DEEPEX2014.MOD_SteelConnections
Imports DEEPEX2014.MOD_SteelConnectionData
Imports System.Math
Imports Clipper2Lib
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionInstance

        'CONNECTION TO WALER DETAILS'

        '-VERTICAL BASE ANGLE-'
        'Top Level 

        'Top Level Direct Results of connection design.

        ' 1: Plate stub
        ' 2: Store section as stub beam
        ' 3: Wall section as a stub beam.

        Public Shared Function PrepareSummaryTable(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of SteelConnectionInstance), ByRef ShowAll As Boolean, ByRef z As Double, ByRef P3 As Project3D_Deep) As String(,)
            ' N starts as the full list count. When ShowAll is False it is recounted as the
            ' connections within 0.5 of z, so the grid can be sized before it is filled; for
            ' example, 2 matching connections give ReDim T(15, 2), which is columns 0 to 2.
            Dim N As Integer = L.Count
            Dim T As String(,)
            ' Col defaults to 0, so the header row lands in column 0, and each connection
            ' increments Col before it writes its own column.
            Dim Col As Integer

            If Not ShowAll Then
                N = 0
                For Each C As SteelConnectionInstance In L
                    If Mod_Math.VAL_IsWithinTolerance(C.Z, z, 0.5) Then N += 1
                Next
            End If

            ' The first index is the field row (0 to 15) and the second is the column; column 0
            ' holds headers and the connections use columns 1 to N.
            ReDim T(15, N)
            T(0, Col) = "Name"
            T(1, Col) = "Waler"
            T(2, Col) = "Strut"
            T(3, Col) = "Weld size (" & MyI.UnitD & ")"
            T(4, Col) = "Weld Length (" & MyI.UnitD & ")"
            T(5, Col) = "Stiffeners"
            T(6, Col) = "RAT Welds"
            T(7, Col) = "RAT Stiffeners"
            T(8, Col) = "Base-PL"
            T(9, Col) = "Base-PL Welds (" & MyI.UnitD & ")"
            T(10, Col) = "RAT Base-PL Welds"
            T(11, Col) = "Stub"
            T(12, Col) = "Stub weld (" & MyI.UnitD & ")"
            T(13, Col) = "RAT stub welds"
            T(14, Col) = "RAT stub PL-shear"
            T(15, Col) = "RAT stub axial"

            ' With ShowAll set, every connection is listed whatever its elevation; the filtered
            ' branch below repeats the same cell logic, so a change to one branch has to be made
            ' in both.
            If ShowAll Then
                For Each C As SteelConnectionInstance In L
                    Col += 1
                    T(0, Col) = C.NAME
                    ' The waler name is found by tag, and "N/A" is shown when the lookup returns
                    ' Nothing.
                    Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
                    If W IsNot Nothing Then
                        T(1, Col) = W.Name
                    Else
                        T(1, Col) = "N/A"
                    End If
                    ' STRUT_TAG_TYPE 0 resolves STRUT_TAG among the 3D struts and 1 resolves it
                    ' among wale segments; any other value leaves row 2 unset.
                    Select Case C.STRUT_TAG_TYPE
                        Case 0
                            ' Name is read straight off the lookup result, so any exception there,
                            ' such as an unmatched tag, is caught and the row shows "Disconnected"
                            ' followed by the tag.
                            Try
                                T(2, Col) = Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG).Name
                            Catch ex As Exception
                                T(2, Col) = "Disconnected " & C.STRUT_TAG
                            End Try
                        Case 1
                            Dim WS As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.STRUT_TAG)
                            If WS IsNot Nothing Then
                                T(2, Col) = WS.Name
                            Else
                                T(2, Col) = "N/A"
                            End If
                    End Select
                    ' Weld sizes are rounded to one more decimal than the length values in the
                    ' next row.
                    T(3, Col) = CStr(Round(C.BaseWeld, MyI.RoundDX + 1))
                    T(4, Col) = CStr(Round(C.ReturnWeldLength(), MyI.RoundDX))
                    T(5, Col) = C.ReturnStiffenerDescribe(MyI)
                    T(6, Col) = CStr(Round(C.WeldStressRatioMax, 3))
                    T(7, Col) = CStr(Round(C.StiffenerCheckMax, 3))
                    T(8, Col) = C.BasePlateDescribe
                    ' The base-plate weld size and ratio are filled only when the connection has
                    ' at least one base-plate weld; otherwise both cells read N/A.
                    If C.BasePlateWelds.Count > 0 Then
                        T(9, Col) = CStr(Round(C.BasePlateWeld, MyI.RoundDX + 1))
                        T(10, Col) = CStr(Round(C.BaseWeldRatioMax, 3))
                    Else
                        T(9, Col) = "N/A"
                        T(10, Col) = "N/A"
                    End If
                    ' Stub rows depend on HasStubConnection. For ConnectionBeamType 3 the stub
                    ' weld, weld ratio and shear ratio show N/A, but the axial member check in row
                    ' 15 is still reported.
                    If C.HasStubConnection(P3) Then
                        T(11, Col) = C.ReturnStubConnectorDescription(MyI)
                        If C.ConnectionBeamType = 3 Then
                            T(12, Col) = "N/A"
                            T(13, Col) = "N/A"
                            T(14, Col) = "N/A"
                        Else
                            T(12, Col) = CStr(Round(C.ConnectorWeld, MyI.RoundDX + 1))
                            T(13, Col) = CStr(Round(C.ConnectorWeldStressCheckMax, 3))
                            T(14, Col) = CStr(Round(C.ConnectorAxialShearStressCheckMax, 3))
                        End If
                        T(15, Col) = CStr(Round(C.ConnectorAxialMemberStressCheckMax, 3))
                    Else
                        T(11, Col) = "N/A"
                        T(12, Col) = "N/A"
                        T(13, Col) = "N/A"
                        T(14, Col) = "N/A"
                        T(15, Col) = "N/A"
                    End If
                Next
            Else
                For Each C As SteelConnectionInstance In L
                    ' This is the same 0.5 tolerance test used for the count, so Col never passes
                    ' N.
                    If Mod_Math.VAL_IsWithinTolerance(C.Z, z, 0.5) Then
                        Col += 1
                        T(0, Col) = C.NAME
                        Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
                        If W IsNot Nothing Then
                            T(1, Col) = W.Name
                        Else
                            T(1, Col) = "N/A"
                        End If
                        Select Case C.STRUT_TAG_TYPE
                            Case 0
                                Try
                                    T(2, Col) = Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG).Name
                                Catch ex As Exception
                                    T(2, Col) = "Disconnected " & C.STRUT_TAG
                                End Try
                            Case 1
                                Dim WS As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.STRUT_TAG)
                                If WS IsNot Nothing Then T(2, Col) = WS.Name
                        End Select
                        T(3, Col) = CStr(Round(C.BaseWeld, MyI.RoundDX + 1))
                        T(4, Col) = CStr(Round(C.ReturnWeldLength(), MyI.RoundDX))
                        T(5, Col) = C.ReturnStiffenerDescribe(MyI)
                        T(6, Col) = CStr(Round(C.WeldStressRatioMax, 3))
                        T(7, Col) = CStr(Round(C.StiffenerCheckMax, 3))
                        T(8, Col) = C.BasePlateDescribe
                        If C.BasePlateWelds.Count > 0 Then
                            T(9, Col) = CStr(Round(C.BasePlateWeld, MyI.RoundDX + 1))
                            T(10, Col) = CStr(Round(C.BaseWeldRatioMax, 3))
                        Else
                            T(9, Col) = "N/A"
                            T(10, Col) = "N/A"
                        End If
                        If C.HasStubConnection(P3) Then
                            T(11, Col) = C.ReturnStubConnectorDescription(MyI)
                            If C.ConnectionBeamType = 3 Then
                                T(12, Col) = "N/A"
                                T(13, Col) = "N/A"
                                T(14, Col) = "N/A"
                            Else
                                T(12, Col) = CStr(Round(C.ConnectorWeld, MyI.RoundDX + 1))
                                T(13, Col) = CStr(Round(C.ConnectorWeldStressCheckMax, 3))
                                T(14, Col) = CStr(Round(C.ConnectorAxialShearStressCheckMax, 3))
                            End If
                            T(15, Col) = CStr(Round(C.ConnectorAxialMemberStressCheckMax, 3))
                        Else
                            T(11, Col) = "N/A"
                            T(12, Col) = "N/A"
                            T(13, Col) = "N/A"
                            T(14, Col) = "N/A"
                            T(15, Col) = "N/A"
                        End If
                    End If
                Next
            End If
            Return T
        End Function

        ''' <summary>
        ''' Describes all stiffeners by their count and the first stiffener's height, width and
        ''' thickness, each rounded to RoundDX, followed by UnitD. For example, 2 stiffeners of 10,
        ''' 4 and 0.5 give "2x10 x4x0.5" plus the unit; "-" is returned when there are none.
        ''' </summary>
        Public Function ReturnStiffenerDescribe(ByRef MyI As MODprojectInfo.ProjectInformation) As String
            If Stiffeners.Count = 0 Then
                Return "-"
            Else
                Return CStr(Stiffeners.Count) & "x" & CStr(Round(Stiffeners(0).Height, MyI.RoundDX)) & " x" & CStr(Round(Stiffeners(0).Width, MyI.RoundDX)) & "x" & CStr(Round(Stiffeners(0).T, MyI.RoundDX)) & " " & MyI.UnitD
            End If
        End Function

        ''' <summary>
        ''' This is the report layout: 11 field rows, and the header text is split over two columns
        ''' (0 and 1), so connection data starts in column 2.
        ''' </summary>
        Public Shared Function PrepareSummaryTableReport(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of SteelConnectionInstance), ByRef ShowAll As Boolean, ByRef z As Double, ByRef P3 As Project3D_Deep) As String(,)
            Dim N As Integer = L.Count
            Dim T As String(,)
            Dim Col As Integer

            If Not ShowAll Then
                N = 0
                For Each C As SteelConnectionInstance In L
                    If Mod_Math.VAL_IsWithinTolerance(C.Z, z, 0.5) Then N += 1
                Next
            End If

            ' N + 1 makes room for the second header column; with N = 3 the columns run from 0 to
            ' 4.
            ReDim T(10, N + 1)
            T(0, Col) = "Name"
            T(1, Col) = "Waler"
            T(2, Col) = "S: Strut"
            T(3, Col) = "EL."
            T(4, Col) = "Weld"
            T(5, Col) = "Weld L"
            T(6, Col) = "Stiffeners"
            T(7, Col) = "STR RAT."
            T(8, Col) = "STR RAT."
            T(9, Col) = "STR RAT"
            T(10, Col) = "Stub"
            ' Col moves to 1 for the second header line, so the first connection then goes to
            ' column 2.
            Col += 1
            T(0, Col) = " "
            T(1, Col) = "Name"
            T(2, Col) = "W: Waler"
            T(3, Col) = "(" & MyI.UnitL & ")"
            T(4, Col) = "(" & MyI.UnitD & ")"
            T(5, Col) = "(" & MyI.UnitD & ")"
            T(6, Col) = "Describe"
            T(7, Col) = "Welds"
            T(8, Col) = "Stiffeners"
            T(9, Col) = "Stub"
            T(10, Col) = "Descr."

            If ShowAll Then
                For Each C As SteelConnectionInstance In L
                    Col += 1
                    T(0, Col) = C.NAME
                    Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
                    If W IsNot Nothing Then T(1, Col) = W.Name Else T(1, Col) = "N/A"
                    Select Case C.STRUT_TAG_TYPE
                        Case 0
                            ' These lookups have no Try or null check. The "S: " and "W: "
                            ' prefixes match the legend in the two header cells of row 2.
                            T(2, Col) = "S: " & Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG).Name
                        Case 1
                            T(2, Col) = "W: " & WaleSegment.ReturnFromTag(P3.WaleSegments, C.STRUT_TAG).Name
                    End Select
                    ' Elevation is shown as Z rounded to 3 decimals, with the UnitL label from the
                    ' header.
                    T(3, Col) = CStr(Round(C.Z, 3))
                    T(4, Col) = CStr(Round(C.BaseWeld, MyI.RoundDX + 1))
                    T(5, Col) = CStr(Round(C.ReturnWeldLength(), MyI.RoundDX))
                    T(6, Col) = C.ReturnStiffenerDescribe(MyI)
                    T(7, Col) = CStr(Round(C.WeldStressRatioMax, 3))
                    T(8, Col) = CStr(Round(C.StiffenerCheckMax, 3))
                    ' A single stub ratio is reported, taken as the larger of the axial member
                    ' check and the axial shear check.
                    T(9, Col) = CStr(Round(Max(C.ConnectorAxialMemberStressCheckMax, C.ConnectorAxialShearStressCheckMax), 3))
                    ' The stub description is built from Project3D.GeneralInfo, not from the MyI
                    ' argument.
                    T(10, Col) = C.ReturnStubConnectorDescription(Project3D.GeneralInfo)
                Next
            Else
                For Each C As SteelConnectionInstance In L
                    If Mod_Math.VAL_IsWithinTolerance(C.Z, z, 0.5) Then
                        Col += 1
                        T(0, Col) = C.NAME
                        Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
                        If W IsNot Nothing Then T(1, Col) = W.Name Else T(1, Col) = "N/A"
                        Select Case C.STRUT_TAG_TYPE
                            Case 0
                                T(2, Col) = "S: " & Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG).Name
                            Case 1
                                T(2, Col) = "W: " & WaleSegment.ReturnFromTag(P3.WaleSegments, C.STRUT_TAG).Name
                        End Select
                        T(3, Col) = CStr(Round(C.Z, 3))
                        T(4, Col) = CStr(Round(C.BaseWeld, MyI.RoundDX + 1))
                        T(5, Col) = CStr(Round(C.ReturnWeldLength(), MyI.RoundDX))
                        T(6, Col) = C.ReturnStiffenerDescribe(MyI)
                        T(7, Col) = CStr(Round(C.WeldStressRatioMax, 3))
                        T(8, Col) = CStr(Round(C.StiffenerCheckMax, 3))
                        T(9, Col) = CStr(Round(Max(C.ConnectorAxialMemberStressCheckMax, C.ConnectorAxialShearStressCheckMax), 3))
                        T(10, Col) = C.ReturnStubConnectorDescription(Project3D.GeneralInfo)
                    End If
                Next
            End If
            Return T
        End Function

        ''' <summary>
        ''' Builds a 4 by 4 grid from one stage's results. Column 0 holds the headers, and columns 1
        ''' to 3 hold axial member strength, shear strength along the welds and weld resistance.
        ''' Forces are rounded to RoundF and checks to 3 decimals.
        ''' </summary>
        Public Function PrepareStubResultsTable(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef RS As SteelConnectionDeepResults) As String(,)
            Dim T(3, 3) As String
            Dim Col As Integer
            T(0, Col) = " "
            T(1, Col) = "Units"
            T(2, Col) = "Value"
            T(3, Col) = "Stress Check"
            Col += 1
            T(0, Col) = "Axial Strength"
            T(1, Col) = "(" & MyI.UnitF & ")"
            T(2, Col) = CStr(Round(RS.RES.Stub_AxialMemberStrength, MyI.RoundF))
            T(3, Col) = CStr(Round(RS.RES.Stub_AxialMemberStressCheck, 3))
            Col += 1
            T(0, Col) = "Shear strength (along welds)"
            T(1, Col) = "(" & MyI.UnitF & ")"
            T(2, Col) = CStr(Round(RS.RES.Stub_AxialShearStrength, MyI.RoundF))
            T(3, Col) = CStr(Round(RS.RES.Stub_AxialShearStrengthCheck, 3))
            Col += 1
            T(0, Col) = "Weld strength strength"
            T(1, Col) = "(" & MyI.UnitF & ")"
            T(2, Col) = CStr(Round(RS.RES.Stub_WeldResistanceProvided, MyI.RoundF))
            T(3, Col) = CStr(Round(RS.RES.Stub_WeldResistanceStressCheck, 3))
            Return T
        End Function

        Public Function PrepareWeldTable(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
            ' N is Count - 1, so the array holds column 0 for headers plus one column per strut
            ' weld. With no welds, N is -1 and only the header column exists.
            Dim N As Integer = StrutWelds.Count - 1
            Dim T(2, N + 1) As String
            T(0, 0) = "Weld Number"
            T(1, 0) = "Length (" & MyI.UnitD & ")"
            T(2, 0) = "Location"
            Dim Col As Integer
            For Each W As Weld In StrutWelds
                Col += 1
                ' The weld number is simply its 1-based position in StrutWelds.
                T(0, Col) = CStr(Col)
                T(1, Col) = CStr(Round(W.L, MyI.RoundDX))
                ' The side index is turned into text by Weld.LocationDescription.
                T(2, Col) = Weld.LocationDescription(W.SideIndex)
            Next
            Return T
        End Function

        Public Function PrepareStiffenerResultTable(v As SteelConnectionDeepResults) As String(,)
            Dim N As Integer = v.RES.STIFFEQ.Count
            ' Two header columns (0 and 1) plus one column per stiffener equation give N + 2
            ' columns, for example columns 0 to 4 for 3 equations.
            Dim T(4, N + 1) As String
            T(0, 0) = "Equation"
            T(1, 0) = "Provided"
            T(2, 0) = "Req. Tension"
            T(3, 0) = "Req. Compression"
            T(4, 0) = "Stiffeners"
            Dim Col As Integer
            Col += 1
            T(0, Col) = "Name"
            T(1, Col) = "Resistance (" & Project3D.GeneralInfo.UnitF & ")"
            T(2, Col) = "Force (" & Project3D.GeneralInfo.UnitF & ")"
            T(3, Col) = "Force (" & Project3D.GeneralInfo.UnitF & ")"
            T(4, Col) = "Required"
            For Each EQ As StiffenerEquationResult In v.RES.STIFFEQ
                Col += 1
                T(0, Col) = EQ.EquationName
                T(1, Col) = CStr(Round(EQ.ResistanceProvided, Project3D.GeneralInfo.RoundF))
                T(2, Col) = CStr(Round(EQ.StiffenerForceReqT, Project3D.GeneralInfo.RoundF))
                T(3, Col) = CStr(Round(EQ.StiffenerForceReqC, Project3D.GeneralInfo.RoundF))
                ' StiffenersRequired -1 overwrites the numbers just written with N/A, 0 shows "No"
                ' and 1 shows "Yes"; any other value leaves row 4 unset.
                Select Case EQ.StiffenersRequired
                    Case -1
                        T(1, Col) = "N/A"
                        T(2, Col) = "N/A"
                        T(3, Col) = "N/A"
                        T(4, Col) = "N/A"
                    Case 0
                        T(4, Col) = "No"
                    Case 1
                        T(4, Col) = "Yes"
                End Select
            Next
            Return T
        End Function

        ''' <summary>
        ''' Only a strut partner (type 0) that resolves by tag can have a stub. A waler partner, or
        ''' a strut tag with no match, returns False, which is Result's default value.
        ''' </summary>
        Public Function HasStubConnection(ByRef P3 As Project3D_Deep) As Boolean
            Dim Result As Boolean
            Select Case STRUT_TAG_TYPE
                Case 0
                    Dim S As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, STRUT_TAG)
                    If S IsNot Nothing Then Result = HasStubConnection(S, P3)
                Case 1
                    Result = False
            End Select
            Return Result
        End Function

        Public Function HasStubConnection(ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep) As Boolean
            ' The beam type comes from the project strut at the 3D strut's SP_Index. Beam type 0
            ' always means no stub; otherwise ConnectionBeamType 1, 2 or 3 gives True, and 0 or
            ' any other value falls through to False.
            Dim BeamType As Integer = P3.Struts(S3.SP_Index).BM.Type
            If BeamType <> 0 Then
                Select Case ConnectionBeamType
                    Case 0
                        Return False
                    Case 1
                        Return True
                    Case 2, 3
                        Return True
                End Select
            End If
            Return False
        End Function

        Public Function ConnectionDepthLimit(ByRef W As List(Of WaleSegment), ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef P3 As Project3D_Deep) As Double
            ' WS is used without a null check, so WALER_TAG must resolve to a segment in W; the
            ' default limit is that waler section's flange width bf.
            Dim WS As WaleSegment = WaleSegment.ReturnFromTag(W, WALER_TAG)
            Dim Limit As Double = WLS(WS.WL_Index).BM.bf
            Select Case STRUT_TAG_TYPE
                Case 0
                    Dim S As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, STRUT_TAG)
                    Dim Plate As MOD_SlopeStabl.BearingPlate
                    ' The bearing plate is taken from the strut end that meets this waler; when a
                    ' plate is found, its B replaces bf. Waler-to-waler connections keep bf.
                    If IsAtStartOfStrut(S, W) Then
                        Plate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S.AttachedStartPlateTag)
                    Else
                        Plate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S.AttachedEndPlateTag)
                    End If
                    If Plate IsNot Nothing Then Limit = Plate.B
                Case 1
            End Select
            Return Limit
        End Function

        ''' <summary>
        ''' Keeps at most one base-plate weld per side when updating. A side with no weld gets a new
        ''' weld sized BaseWeld, while an existing weld on that side only has its length and Use
        ''' flag updated and keeps its thickness.
        ''' </summary>
        Public Sub AddOrAdjustMatchingBasePlateWeld(ByRef Lweld As Double, ByRef LOCATION As Integer, OptResetIfNotFound As Boolean)
            If Not IncludesBasePlateWeldOnSide(LOCATION) Then
                ' OptResetIfNotFound removes all other base-plate welds first, so the new weld
                ' becomes the only one.
                If OptResetIfNotFound Then BasePlateWelds.Clear()
                Dim NewWeld As New Weld
                NewWeld.Use = True
                NewWeld.t = BaseWeld
                NewWeld.L = Lweld
                NewWeld.SideIndex = LOCATION
                BasePlateWelds.Add(NewWeld)
            Else
                Dim ExistingWeld As Weld = ReturnMatchingBasePlateWeld(LOCATION)
                ExistingWeld.Use = True
                ExistingWeld.L = Lweld
                ExistingWeld.SideIndex = LOCATION
            End If
        End Sub

        ''' <summary>
        ''' Fills a SteelBeam with the properties of a solid rectangle of depth D and thickness tw,
        ''' bending about the depth for the x axis. For D = 10 and tw = 1 this gives Ixx ≈ 83.33,
        ''' Iyy ≈ 0.833, Sxx ≈ 16.67, Zxx = 25, A = 10, J ≈ 3.33 and rX ≈ 2.887.
        ''' </summary>
        Public Sub SetPlateBeamProperties(ByRef B As SteelBeam, ByRef D As Double, ByRef tw As Double)
            B.Ixx = D ^ 3 * tw / 12
            B.Iyy = D * tw ^ 3 / 12
            B.Sxx = D ^ 2 * tw / 6
            B.Syy = D * tw ^ 2 / 6
            B.Zxx = D ^ 2 * tw / 4
            B.Zyy = D * tw ^ 2 / 4
            B.A = D * tw
            B.J = D * tw ^ 3 / 3
            B.D = D
            B.tw = tw
            ' The radii use the A and Ixx just assigned, so they have to stay after those lines; a
            ' zero D or tw makes 0/0, which gives NaN.
            B.rX = Sqrt(B.Ixx / B.A)
            B.rY = Sqrt(B.Iyy / B.A)
        End Sub

        ''' <summary>
        ''' A stress colour is used only when the 3D frame has been calculated, draw-results flag 25
        ''' is set and a result exists for stage MyN. The colour comes from the larger of the stub
        ''' shear and axial checks; in every other case the base colour is returned.
        ''' </summary>
        Public Function ReturnStubStressColor(ByRef BaseColor As Color, ByRef MyN As Integer, ByRef MyDrawResults As Boolean(), ByRef Frame3DisCalculated As Boolean) As SolidBrush
            If Frame3DisCalculated Then
                If MyDrawResults(25) Then
                    Dim R As SteelConnectionDeepResults = SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, MyN)
                    If R IsNot Nothing Then Return New SolidBrush(ModMain.interpolatedColor(Max(R.RES.Stub_AxialShearStrengthCheck, R.RES.Stub_AxialMemberStressCheck)))
                End If
            End If
            Return New SolidBrush(BaseColor)
        End Function

        Public Function ReturnDistanceForStub(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep) As Double
            Dim W As Double = ConnectorBeam.D
            Dim Ang As Double = Abs(Mod_Math.RAD(AngHOR))
            W = S3.PlanWidth(P3) * MyI.ConvLD
            ' The distance is half the strut plan width (converted with ConvLD) times the tangent
            ' of the absolute horizontal angle, plus Stub_C. For example, a width of 20 with
            ' Tan(Ang) = 0.5 and Stub_C = 2 gives 7, which is then scaled by ConvDX.
            Dim Dist As Double = 0.5 * W * Tan(Ang) + Stub_C
            Dist *= MyI.ConvDX
            Return Dist
        End Function

        Public Function ReturnWeldDescription() As String
            ' WeldDesignation 0 maps to E70XX and 1 to E80XX; any other value returns an empty
            ' string.
            Select Case WeldDesignation
                Case 0
                    Return "E70XX"
                Case 1
                    Return "E80XX"
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' The stage whose stub axial member check or weld resistance check beats the running
        ''' maximum is kept, and the shear check is not compared here. MaxCheck starts at 0, so an
        ''' empty RES, or one where every check is 0 or below, returns Nothing. A strict
        ''' greater-than keeps the earlier stage on ties.
        ''' </summary>
        Public Function ReturnCriticalStubStage() As SteelConnectionDeepResults
            Dim MaxCheck As Double
            Dim CritStage As Integer = -1
            For Each R As SteelConnectionDeepResults In RES
                If R.RES.Stub_AxialMemberStressCheck > MaxCheck Or R.RES.Stub_WeldResistanceStressCheck > MaxCheck Then
                    CritStage = R.Stage
                    MaxCheck = Max(MaxCheck, R.RES.Stub_AxialMemberStressCheck)
                    MaxCheck = Max(MaxCheck, R.RES.Stub_WeldResistanceStressCheck)
                End If
            Next
            If CritStage = -1 Then
                Return Nothing
            Else
                ' The chosen stage is fetched again by its number rather than by the loop
                ' variable.
                Return SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, CritStage)
            End If
        End Function

        ''' <summary>
        ''' This scan works like the stub search but uses only WeldsStressRatio; Nothing is returned
        ''' when no ratio exceeds 0.
        ''' </summary>
        Public Function ReturnCriticalStrutWeldStage() As SteelConnectionDeepResults
            Dim MaxCheck As Double
            Dim CritStage As Integer = -1
            For Each R As SteelConnectionDeepResults In RES
                If R.RES.WeldsStressRatio > MaxCheck Then
                    CritStage = R.Stage
                    MaxCheck = R.RES.WeldsStressRatio
                End If
            Next
            If CritStage = -1 Then
                Return Nothing
            Else
                Return SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, CritStage)
            End If
        End Function

        ''' <summary>
        ''' This scan picks the stage with the highest stiffener summary StressCheck, returning
        ''' Nothing when none exceeds 0.
        ''' </summary>
        Public Function ReturnCriticalStiffenerStage() As SteelConnectionDeepResults
            Dim MaxCheck As Double
            Dim CritStage As Integer = -1
            For Each R As SteelConnectionDeepResults In RES
                If R.RES.StiffStageSummary.StressCheck > MaxCheck Then
                    CritStage = R.Stage
                    MaxCheck = R.RES.StiffStageSummary.StressCheck
                End If
            Next
            If CritStage = -1 Then
                Return Nothing
            Else
                Return SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, CritStage)
            End If
        End Function
    End Class
End Module
End Namespace
