' Turns sensor readings into an axial force on a linked anchor, strut or wale segment, then checks
' that member against the force. CalculateForProject3D fills the project's result list through
' CalculateList, which calls Calculate once per sensor-to-support connector and keeps the results
' that are not Nothing. Calculate first asks ReturnDesignForce to reduce the connector's readings
' on the given date to one force. It then runs either the member's own support check on a copy or
' a steel beam check, and stores ratios, capacities and a location in a SensorSupportResult. The
' shared CalculateOnUpdatedDate flag decides whether results are recomputed or simply cleared.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MODdata
Imports DEEPEX2014.MOD_InclinoViewer
Imports DEEPEX2014.MOD_TiltMeter
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_Sensors_To_Supports
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014


Public Module MOD_SensorSupportCalculator
    Public Class SensorSupportCalculator
        Public Shared CalculateOnUpdatedDate As Boolean
        ''' <summary>
        ''' Assigns a fresh list to P3.SensorSupportResults rather than merging with earlier
        ''' results; when the flag is False the stored results are emptied.
        ''' </summary>
        Public Shared Function CalculateForProject3D(ByRef P3 As Project3D_Deep, ByRef MyDate As Date, ByRef MyS As Saite)
            If CalculateOnUpdatedDate Then
                P3.SensorSupportResults = CalculateList(P3.SensorSupportConnectors, P3, MyDate, MyS)
            Else
                P3.SensorSupportResults.Clear()
            End If

        End Function
        ''' <summary>
        ''' A connector whose member tag is not found, or whose check cannot run, yields Nothing and
        ''' is left out, so the list can be shorter than sl; its order follows sl.
        ''' </summary>
        Public Shared Function CalculateList(ByRef sl As List(Of SensorToSupportConnector), ByRef P3 As Project3D_Deep, ByRef MyDate As Date, ByRef MyS As Saite) As List(Of SensorSupportResult)
            Dim l As New List(Of SensorSupportResult)
            Dim ss As SensorSupportResult
            For Each s As SensorToSupportConnector In sl
                ss = Calculate(s, P3, MyDate, MyS)
                If ss IsNot Nothing Then l.Add(ss)
            Next
            Return l
        End Function
        ''' <summary>
        ''' Returns Nothing when the tag matches no member of its type. For a wale segment it also
        ''' returns Nothing when the 3D frame is not calculated, the sensor position falls outside
        ''' the segment, or the section type is not 0. A TYPE outside 0 to 2 gives a result with
        ''' only Force and SUP_TYPE set.
        ''' </summary>
        Public Shared Function Calculate(ByRef s As SensorToSupportConnector, ByRef P3 As Project3D_Deep, ByRef MyDate As Date, ByRef MyS As Saite) As SensorSupportResult
            Dim ss As New SensorSupportResult
            Dim MyF As Double = ReturnDesignForce(s, P3, MyDate, MyS)
            ss.Force = MyF
            ss.SUP_TYPE = s.TYPE
            Select Case s.TYPE
                ' Anchors are copied into a new Anchor3D so that resizing the support arrays and
                ' overwriting Fx leave the stored project anchor unchanged.
                Case 0
                    Dim ia As Integer = Anchor3D.ReturnIndexFromTag(P3.Anchors3D, s.ITEM_TAG)
                    If ia < 0 Then Return Nothing
                    ss.Index = ia
                    ' The upper bound of IsActive serves as the last stage index; the support
                    ' arrays are sized for stages 0 to na, e.g. na = 4 gives five stages.
                    Dim na As Integer = P3.Anchors3D(ia).IsActive.GetUpperBound(0)
                    Dim sp As New Anchor3D(False, P3)
                    P3.Anchors3D(ia).CopyTo(sp, True)
                    If sp.MySupport Is Nothing Then sp.MySupport = New Support
                    Redim_Support_Nstages(sp.MySupport, na, 0)
                    REDIM_Support_Results(na, sp.MySupport, False, P3.Slabs, P3.GeneralInfo)
                    ' Every stage gets the same sensor force, so the check sees that force at any
                    ' stage; ratios and capacities are then read at the last stage na.
                    For n = 0 To na
                        sp.MySupport.Fx(n) = MyF
                    Next
                    sp.PerformStructuralChecks(ia, P3)
                    ss.RAT_GEO = sp.MySupport.StressCheckGEO(na)
                    ss.RAT_STR = sp.MySupport.StressCheckSTR(na)
                    ss.RAT_MAX = sp.MySupport.StressCheck(na)
                    ' The first returned node is used as the reported position of the anchor.
                    Dim l As List(Of NODE) = P3.Anchors3D(ia).GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)
                    ss.POS.X = l(0).X
                    ss.POS.Y = l(0).Y
                    ss.POS.Z = l(0).Z
                    ss.CAP_DES_GEO = sp.MySupport.PallGEO(na)
                    ss.CAP_ULT_GEO = sp.MySupport.PultGEO(na)
                    ss.CAP_DES_STR = sp.MySupport.PallSTR(na)
                    ss.CAP_ULT_STR = sp.MySupport.PultSTR(na)
                    ss.CAP_DES = sp.MySupport.Pall(na)
                    ss.CAP_ULT = sp.MySupport.Pult(na)
                ' Struts follow the same copy, resize, fill and read-at-last-stage steps as
                ' anchors.
                Case 1
                    Dim ist As Integer = Strut3DD.ReturnIndexFromTag(P3.Struts3D, s.ITEM_TAG)
                    If ist < 0 Then Return Nothing
                    ss.Index = ist
                    Dim nstr As Integer = P3.Struts3D(ist).IsActive.GetUpperBound(0)
                    Dim str As New Strut3DD(False, P3)
                    P3.Struts3D(ist).CopyTo(str, True)
                    If str.MySupport Is Nothing Then str.MySupport = New Support
                    Redim_Support_Nstages(str.MySupport, nstr, 0)
                    REDIM_Support_Results(nstr, str.MySupport, False, P3.Slabs, P3.GeneralInfo)
                    For n = 0 To nstr
                        str.MySupport.Fx(n) = MyF
                    Next
                    ' The strut's design section is taken from the wall perimeter of the wale
                    ' segment at its WL1_Index end.
                    Dim wp As Integer = P3.WallPerimeters(P3.WaleSegments(str.WL1_Index).WP_Index).DS_Index
                    str.PerformStructuralChecks(P3.DesignSections(wp), ist, P3, Nothing)
                    ss.RAT_GEO = str.MySupport.StressCheckGEO(nstr)
                    ss.RAT_STR = str.MySupport.StressCheckSTR(nstr)
                    ss.RAT_MAX = str.MySupport.StressCheck(nstr)
                    Dim nl As List(Of NODE) = str.GetStartEndNodes(nstr, P3.NODES, P3.GeneralInfo, P3.WaleSegments, True, P3, False, False)
                    ss.POS.X = nl(0).X
                    ss.POS.Y = nl(0).Y
                    ss.POS.Z = nl(0).Z
                    ss.CAP_DES_GEO = str.MySupport.PallGEO(nstr)
                    ss.CAP_ULT_GEO = str.MySupport.PultGEO(nstr)
                    ss.CAP_DES_STR = str.MySupport.PallSTR(nstr)
                    ss.CAP_ULT_STR = str.MySupport.PultSTR(nstr)
                    ss.CAP_DES = str.MySupport.Pall(nstr)
                    ss.CAP_ULT = str.MySupport.Pult(nstr)
                ' Wale segments are checked as steel beams from the stored 3D frame results rather
                ' than by a support check, so Frame3DisCalculated must be True.
                Case 2
                    Dim iwc As Integer = WaleSegment.ReturnIndexFromTag(P3.WaleSegments, s.ITEM_TAG)
                    If iwc < 0 Then Return Nothing
                    ss.Index = iwc
                    If P3.Frame3DisCalculated = False Then Return Nothing
                    Dim ns As Integer = P3.StageNumber
                    ' Only the first sensor connection's x position locates the element, so the
                    ' connector needs at least one connection.
                    Dim xf As Double = s.SENSOR_CONNECT(0).N3.x
                    Dim ww As WaleSegment = P3.WaleSegments(iwc)
                    Dim iat As Integer = ww.Find_iAtX(xf)
                    If iat < 0 Then Return Nothing
                    ' The project stage is clamped to the last stage that has stored waler
                    ' results.
                    ns = Math.Min(ns, ww.MyWaler.RES.GetUpperBound(0))
                    Dim ld As New BeamLoad
                    ld.Mx = Math.Max(Math.Abs(ww.MyWaler.RES(ns).MI(iat)), Math.Abs(ww.MyWaler.RES(ns).MJ(iat)))
                    ld.Vx = Math.Max(Math.Abs(ww.MyWaler.RES(ns).VI(iat)), Math.Abs(ww.MyWaler.RES(ns).VJ(iat)))
                    ld.Vy = Math.Max(Math.Abs(ww.MyWaler.RES(ns).VYI(iat)), Math.Abs(ww.MyWaler.RES(ns).VYJ(iat)))
                    ld.P = MyF
                    Dim ck As New Beam_Check
                    ' Effective length and moment factors are set to 1, and unbraced lengths come
                    ' from the stored results at this element.
                    ck.Kx = 1
                    ck.Ky = 1
                    ck.CmX = 1
                    ck.CmY = 1
                    ck.Cb = 1
                    ck.AnB = 90
                    ck.IncludeWeight = True
                    ck.Lb = ww.MyWaler.RES(ns).Lub(iat)
                    ck.Lx = ww.MyWaler.RES(ns).Lux(iat)
                    ck.Ly = ww.MyWaler.RES(ns).Luy(iat)
                    Select Case ww.WalerSectionType
                        Case 0
                            Dim ky As WaleSection = P3.WaleSections(ww.WS_Index)
                            Dim Pult As Double
                            Dim SBC As New SteelBeamCalculator
                            Dim xR As New MyXML_Result
                            ' Axial load and shears are multiplied by opFS before the check.
                            ' Design capacities below are ck.Pa divided by opFS and ultimate
                            ' capacities are ck.Pa, e.g. Pa 600 with opFS 1.5 gives 400 design.
                            Dim opFS As Double = ww.MyWaler.RES(ns).FS(iat)
                            Pult = SBC.Mall_SteelBeam(ky.BM, MOD_SteelCodes.SteelCodes(P3.DesignSections(0).MySteelCode), ck, opFS * ld.P,
                                                      P3.GeneralInfo.UnitSystem, ld.Mx, ld.Myy, False, ky.SteelMatIndex, xR, opFS * ld.Vx, P3.GeneralInfo, opFS * ld.Vy, Nothing)
                            Dim Nlist As List(Of NODE) = ww.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                            Dim BeamTotalLength As Double = Node_Distance(Nlist(0), Nlist(1))

                            ' The position is interpolated linearly from the start node by xf over
                            ' the beam length, e.g. xf 2 on a beam of length 8 lies a quarter of
                            ' the way to the end node.
                            ss.POS.X = Nlist(0).X + xf / BeamTotalLength * (Nlist(1).X - Nlist(0).X)
                            ss.POS.Y = Nlist(0).Y + xf / BeamTotalLength * (Nlist(1).Y - Nlist(0).Y)
                            ss.POS.Z = Nlist(0).Z + xf / BeamTotalLength * (Nlist(1).Z - Nlist(0).Z)
                            ss.CAP_DES_GEO = ck.Pa / opFS
                            ss.CAP_ULT_GEO = ck.Pa
                            ss.CAP_DES_STR = ck.Pa / opFS
                            ss.CAP_ULT_STR = ck.Pa
                            ss.CAP_DES = ck.Pa / opFS
                            ss.CAP_ULT = ck.Pa
                            ' Both ratios take the larger of the combined-stress and shear checks;
                            ' RAT_GEO is not assigned here and keeps its default of 0.
                            ss.RAT_STR = Math.Max(ck.StressCheck, ck.StressCheckV)
                            ss.RAT_MAX = Math.Max(ck.StressCheck, ck.StressCheckV)
                        Case Else
                            Return Nothing
                    End Select

            End Select
            Return ss
        End Function
        ''' <summary>
        ''' Collects one value per usable sensor connection and reduces the values by CALC_TYPE. A
        ''' connection is skipped when its tag matches no sensor, the sensor has no reading on
        ''' MyDate, or its channel index is negative. Returns 0 (Nothing converted to Double) when
        ''' nothing was collected or CALC_TYPE is not 0 to 2.
        ''' </summary>
        Public Shared Function ReturnDesignForce(ByRef s As SensorToSupportConnector, ByRef P3 As Project3D_Deep, ByRef MyDate As Date, ByRef MyS As Saite) As Double
            Dim rc As Integer = -1
            Dim v As New List(Of Double)
            Dim c As New List(Of Double)
            For Each y As SensorLocationConnection In s.SENSOR_CONNECT
                Dim val As Double = 0
                Dim sx As SensorCollection = SensorCollection.SelectSensorByTag(y.SensorTag, MyS.Sensors)
                If sx IsNot Nothing Then
                    ' rc is the reading index on MyDate, negative when there is none; it is
                    ' recomputed for each sensor.
                    rc = sx.ReturnReadingIndexOnDate(MyDate)
                    If rc >= 0 Then
                        Select Case sx.GeneralType
                            ' Type 2 sensors give the raw channel reading directly as the value.
                            Case 2
                                If y.ChannelIndex < 0 Then
                                Else
                                    val = sx.Readings(rc).READ(y.ChannelIndex).VALUE
                                    v.Add(val)
                                    c.Add(y.PartialFactor)
                                End If
                            ' Type 12 sensors give the processed channel value at the same reading
                            ' index, skipped if the channel has no processed result.
                            Case 12
                                If y.ChannelIndex < 0 Then
                                Else
                                    Dim np As Integer = sx.ReturnProcessedResultChannelIndex(y.ChannelIndex)
                                    If np < 0 Then
                                    Else
                                        val = sx.ProcessedData(np).val(rc)
                                        v.Add(val)
                                        c.Add(y.PartialFactor)
                                    End If
                                End If

                            ' Type 3 sensors give a deformation, turned into force as the
                            ' reading's DELTA times the member's axial rigidity EA; the processed
                            ' channel index only decides whether the value is used.
                            Case 3
                                If y.ChannelIndex < 0 Then
                                Else
                                    Dim na As Integer = sx.ReturnProcessedResultChannelIndex(y.ChannelIndex)
                                    If na < 0 Then
                                    Else
                                        ' If the member tag is not found, AxialRigidity stays 0
                                        ' and a zero value is still added.
                                        Dim AxialRigidity As Double
                                        Select Case s.TYPE
                                            Case 0 'anchor
                                                Dim ia As Integer = Anchor3D.ReturnIndexFromTag(P3.Anchors3D, s.ITEM_TAG)
                                                If ia < 0 Then
                                                Else
                                                    AxialRigidity = P3.Anchors3D(ia).GetEA(P3.Tiebacks, P3.RebarSteel, P3.GeneralInfo)
                                                End If
                                            Case 1 'strut
                                                Dim ist As Integer = Strut3DD.ReturnIndexFromTag(P3.Struts3D, s.ITEM_TAG)
                                                If ist < 0 Then
                                                Else
                                                    AxialRigidity = P3.Struts3D(ist).GetEA(P3)
                                                End If
                                            Case 2
                                                Dim iwc As Integer = WaleSegment.ReturnIndexFromTag(P3.WaleSegments, s.ITEM_TAG)
                                                If iwc < 0 Then
                                                Else
                                                    AxialRigidity = P3.WaleSegments(iwc).Return_EA(P3.GeneralInfo, P3)
                                                End If
                                        End Select
                                        val = sx.Readings(rc).READ(y.ChannelIndex).DELTA * AxialRigidity
                                        v.Add(val)
                                        c.Add(y.PartialFactor)
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next
            If v.Count > 0 Then
                Select Case s.CALC_TYPE
                    ' MaxF starts at 0 and keeps the largest magnitude, so the result is never
                    ' negative: values -5 and 3 give 5.
                    Case 0 ' maximum
                        Dim MaxF As Double = 0
                        For Each Fx In v
                            MaxF = Math.Max(Math.Abs(MaxF), Math.Abs(Fx))
                        Next
                        Return MaxF
                    ' Signed mean: values -5 and 3 give -1.
                    Case 1 ' average
                        Dim SSF As Double = 0
                        For Each Fx In v
                            SSF += Fx
                        Next
                        Return SSF / v.Count
                    ' Weighted by each connection's PartialFactor: values 10 and 20 with factors 1
                    ' and 3 give (10 + 60) / 4 = 17.5.
                    Case 2 ' average with PF
                        Dim ssPFF As Double = 0
                        Dim ssPFsum As Double = 0
                        For n = 0 To v.Count - 1
                            ssPFF += v(n) * c(n)
                            ssPFsum += c(n)
                        Next
                        Return ssPFF / ssPFsum
                End Select
            End If
            Return Nothing
        End Function

    End Class
    ''' <summary>
    ''' Holds the check of one member for one connector. SUP_TYPE copies the connector TYPE (0
    ''' anchor, 1 strut, 2 wale segment), and Index is the member's position in the matching project
    ''' list.
    ''' </summary>
    Public Class SensorSupportResult
        Public SUP_TYPE As Integer
        Public Index As Integer
        Public Force As Double
        ''' <summary>
        ''' RAT fields are stress-check ratios and CAP fields capacities; DES values are design
        ''' capacities and ULT values ultimate ones, split into GEO and STR parts where the check
        ''' provides them.
        ''' </summary>
        Public RAT_STR As Double
        Public RAT_GEO As Double
        Public RAT_MAX As Double
        Public CAP_DES_STR As Double
        Public CAP_DES_GEO As Double
        Public CAP_ULT_STR As Double
        Public CAP_ULT_GEO As Double
        Public CAP_DES As Double
        Public CAP_ULT As Double
        ''' <summary>
        ''' POS is the model-space point where the drawing code places this result's label.
        ''' </summary>
        Public POS As New Node3D
    End Class
End Module
End Namespace
