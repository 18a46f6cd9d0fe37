' Computes the stiffness and load-distribution factors used to design mechanically stabilized
' earth walls, and can log each step of the working as equations in a MyXML_Result report. MSE_Zb
' sets the depth zb, and MSE_Dtmax then uses zb to ramp a distribution factor up to 1. The two
' stiffness averages both call the Support overload of MSE_Stiffness once per selected support.
' The global average divides the summed stiffness by wall height, and the local average divides
' each support's stiffness by its own tributary height. The two Allen-diagram functions map a
' depth ratio to a factor using fixed breakpoints for geosynthetic and steel reinforcement.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

#Region " MSE WALLS"
        ''' <summary>
        ''' Returns zb = m·H^1.2, where m depends on the project unit system.
        ''' </summary>
        Public Shared Function MSE_Zb(ByRef MyI As ProjectInformation, ByRef H As Double, ByRef MyXML As MyXML_Result) As Double
            Dim m As Double = 0.32
            ' Unit systems numbered above 1 use the larger coefficient, so the same H in either
            ' system goes through the same power law with a different multiplier.
            If MyI.UnitSystem > 1 Then m = 0.4
            ' Example with m = 0.32 and H = 10: 10^1.2 ≈ 15.85, so zb ≈ 5.07.
            Dim zb As Double = m * H ^ 1.2
            If MyXML IsNot Nothing Then
                MyXML.Add_TwoParameterMultiply("z", "b", "c", "h", "H^1.2", "", Math.Round(zb, 3), " eq. 11.10.6.2.1.e-3 AASHTO", Math.Round(m, 2), Math.Round(H, 3))
            End If
            Return zb
        End Function
        ''' <summary>
        ''' Above zb the factor is fixed at 1. At or below zb it rises linearly from Dtmax0 at z = 0
        ''' to exactly 1 at z = zb, so the two branches meet without a jump.
        ''' </summary>
        Public Shared Function MSE_Dtmax(ByRef z As Double, ByRef zb As Double, ByRef Dtmax0 As Double, ByRef MyXML As MyXML_Result) As Double
            Dim drt As Double
            If z <= zb Then
                ' Example with Dtmax0 = 0.5, z = 2.5 and zb = 5: 0.5 + 0.5·0.5 = 0.75.
                drt = Dtmax0 + (z / zb) * (1 - Dtmax0)
                If MyXML IsNot Nothing Then
                    MyXML.Add_SimpleText("z smaller equal than zb:")
                    MyXML.Add_OneParameterMergeTwoParameterFraction("D", "tmax", "D", "tmax.0", "-", "z(1-Dtmax.0)", "", "z", "b", Math.Round(drt, 3), " eq 11.10.6.2.1.e-2 AASHTO")
                End If
                Return drt
            Else
                If MyXML IsNot Nothing Then
                    MyXML.Add_SimpleEqual("z greater than zb, D", "tmax", "1", "")
                End If
                Return 1
            End If
        End Function
        ''' <summary>
        ''' Smears the total stiffness of the listed supports uniformly over the wall height H. As a
        ''' side effect, it stores each support's stiffness in its results slot for stage MyN.
        ''' </summary>
        Public Shared Function MSE_returnAverageRstiffnessGlobal(ByRef iSP As List(Of Integer), ByRef DS As DesignSection, ByRef H As Double, ByRef P3 As Project3D_Deep, ByRef MyXML As MyXML_Result, ByRef MyN As Integer) As Double
            Dim RsumTotal As Double = 0
            Dim j As Double
            For Each isp0 In iSP
                Dim SpHeight As Double = DS.Supports(isp0).Lfix + DS.Supports(isp0).Lfree
                j = MSE_Stiffness(DS.Supports(isp0), P3, MyXML, isp0)
                ' Writing to slot MyN requires that SoilReinfResults already has an entry at that
                ' index for every listed support.
                DS.Supports(isp0).SoilReinfResults(MyN).Jstiffness = j
                RsumTotal += j
            Next
            ' Example: stiffnesses of 100 and 200 over H = 6 give an average of 50.
            Dim rAve As Double = RsumTotal / H
            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP, "j", Math.Round(RsumTotal, 3), " total stiffness")
                MyXML.Add_FractionSimple("Average global stiffness s", "global.ave", "", GREEK_Sigma_CAP, "j", "", "", "H", "", "", "", Math.Round(rAve, 3), "")
            End If

            Return rAve
        End Function
        ''' <summary>
        ''' Gives each support a tributary band of the wall and averages stiffness/band height over
        ''' all supports. The supports are expected to be listed from top to bottom, because each
        ''' band starts where the previous one ended.
        ''' </summary>
        Public Shared Function MSE_ReturnAverageLocalStiffness(ByRef iSP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef DS As DesignSection, ByRef H As Double, ByRef P3 As Project3D_Deep, ByRef Windex As Integer, ByRef DRside As Integer, ByRef ST As Stage, ByRef ELtop As Double, ByRef MyXML As MyXML_Result) As Double
            Dim RsumTotal As Double = 0
            Dim count As Integer = -1
            Dim ELt As Double
            Dim iELt As Integer = Find_iAtEL(MyW.RES.EL, ELtop)
            Dim iELt0 As Integer = iELt
            Dim iELb As Integer = Find_iAtEL(MyW.RES.EL, ST.WallBottomActive)
            Dim iELb0 As Integer = iELb
            Dim nsp As Integer = iSP.Count - 1
            For Each ISP0 In iSP
                count += 1
                Dim ztop As Double = DS.Supports(ISP0).Z
                Dim zbot As Double = 0
                Dim myiwallB As Integer = DS.Supports(ISP0).WallIndex
                Dim MyW2 As WallResults
                If DS.Supports(ISP0).WallIndex = Windex Then
                    MyW2 = MyW
                Else : MyW2 = DS.WallResult(DS.Supports(ISP0).WallIndex)
                End If
                Dim iTopWater As Double = DS.Staging(DS.Supports(ISP0).WallIndex).S(MyN).WallTopActive
                If DRside <= 0 Then
                    iTopWater = Math.Min(iTopWater, DS.Staging(DS.Supports(ISP0).WallIndex).S(MyN).GetSurfaceELleft)
                Else
                    iTopWater = Math.Min(iTopWater, DS.Staging(DS.Supports(ISP0).WallIndex).S(MyN).GetMaxSurfaceELright)
                End If
                ' The first band starts at index 0 of the elevation array. Band boundaries fall
                ' halfway between adjacent support elevations.
                If count = 0 Then
                    'For the First sp the top elevation is always the max surface elevation
                    iELt = 0 : ELt = iTopWater
                    ' With a single support, iELb keeps the wall-bottom index, so that support's
                    ' band spans the full height.
                    If nsp > 0 Then
                        zbot = 0.5 * (ztop + DS.Supports(iSP(count + 1)).Z)
                        iELb = Find_iAtEL(MyW2.RES.EL, zbot)
                    End If
                ElseIf count = nsp Then
                    iELb = iELb0
                    zbot = 0.5 * (ST.WallBottomActive + DS.Supports(iSP(count)).Z)
                Else
                    zbot = 0.5 * (ztop + DS.Supports(iSP(count + 1)).Z)
                    iELb = Find_iAtEL(MyW2.RES.EL, zbot)
                End If

                ' Example with supports at 8, 5 and 2, results starting at 10 and a bottom at 0:
                ' the bands are 10→6.5, 6.5→3.5 and 3.5→0. This assumes the result grid holds
                ' those elevations.
                Dim trib As Double = MyW.RES.EL(iELt) - MyW.RES.EL(iELb)
                ' Carrying the bottom index forward makes the next band start exactly where this
                ' one ended, so the bands neither overlap nor leave gaps.
                iELt = iELb
                Dim j As Double = MSE_Stiffness(DS.Supports(ISP0), P3, MyXML, ISP0)
                Dim jLocal As Double = j / trib
                If MyXML IsNot Nothing Then
                    MyXML.Add_FractionSimple("j", "i", "", "s", "stiff", "", "", GREEK_DELTA_CAP, "z", "", "", Math.Round(jLocal, 3), " local stiffness over trib. height")
                End If
                RsumTotal += jLocal
            Next
            ' The divisor is the number of supports, not the height, so every support weighs
            ' equally whatever its band size.
            Dim rAve As Double = RsumTotal / iSP.Count
            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP, "j", Math.Round(RsumTotal, 3), " total stiffness")
                MyXML.Add_FractionSimple("Average stiffness S", "loc.ave", "", GREEK_Sigma_CAP, "j", "", "", iSP.Count, "", "", "", Math.Round(rAve, 3), "")
            End If
            Return rAve
        End Function
        ''' <summary>
        ''' Returns stiffness per unit horizontal spacing S for the support's reinforcement type.
        ''' Any type not matched by the Select Case falls through and returns 0.
        ''' </summary>
        Public Shared Function MSE_Stiffness(ByRef SP As Support, ByRef P3 As Project3D_Deep, ByRef MyXML As MyXML_Result, ByRef iSP As Integer) As Double
            Dim mWidth As Double = SP.MyWidth
            ' When no width is set, the width equals S, so a geosynthetic's stiffness reduces to
            ' its J value.
            If mWidth <= 0 Then mWidth = SP.S
            Dim R As Double
            Dim iGeoDATASEt As Integer = SP.Index
            Select Case SP.Type
                Case eSupportType.Steelstrip
                    ' A strip with zero modulus takes the first steel material's E. This
                    ' assignment changes the shared project data, not just this result.
                    If P3.SteelStrips(iGeoDATASEt).E = 0 Then P3.SteelStrips(iGeoDATASEt).E = P3.Steel(0).E
                    R = P3.SteelStrips(iGeoDATASEt).E * P3.SteelStrips(iGeoDATASEt).GetArea * P3.GeneralInfo.ConvFY / SP.S
                    ' Steel strip axial stiffness is also divided by the total length Lfix +
                    ' Lfree, which geosynthetics are not.
                    R = R / (SP.Lfix + SP.Lfree)
                    If MyXML IsNot Nothing Then MyXML.Add_FractionTwoByTwo("s", "stiff." & iSP, "E", "", "", "A", "", "", "S", "hor", "", "L", "tot", "", Math.Round(R, 3), " steel strip stiffness")
                    Return R
                Case eSupportType.Geogrid
                    R = P3.GeoGrids(iGeoDATASEt).J * mWidth / SP.S
                    If MyXML IsNot Nothing Then MyXML.Add_FractionTwoByOne("s", "stiff." & iSP, "J", "", "", "width", "", "", "S", "hor", "", Math.Round(R, 3), " for geogrid")
                    Return R
                Case eSupportType.Geotextile
                    R = P3.Geotextiles(iGeoDATASEt).J * mWidth / SP.S
                    If MyXML IsNot Nothing Then MyXML.Add_FractionTwoByOne("s", "stiff." & iSP, "J", "", "", "width", "", "", "S", "hor", "", Math.Round(R, 3), " for geogrid")
                    Return R
            End Select

        End Function
        ''' <summary>
        ''' Mirrors the Support overload for SoilReinforcement objects but writes no report. Here
        ''' the width defaults to S itself, so while S &gt; 0, geosynthetics return exactly J.
        ''' </summary>
        Public Shared Function MSE_Stiffness(ByRef SP As SoilReinforcement, ByRef P3 As Project3D_Deep) As Double
            Dim mWidth As Double = SP.S
            ' A width of 1 is used only when S is zero or negative.
            If mWidth <= 0 Then mWidth = 1
            Dim R As Double
            Dim iGeoDATASEt As Integer = SP.Index
            Select Case SP.Type
                Case eReinforcementType.Steelstrip
                    If P3.SteelStrips(iGeoDATASEt).E = 0 Then P3.SteelStrips(iGeoDATASEt).E = P3.Steel(0).E
                    R = P3.SteelStrips(iGeoDATASEt).E * P3.SteelStrips(iGeoDATASEt).GetArea * P3.GeneralInfo.ConvFY / SP.S
                    Return R / (SP.Lfix + SP.Lfree)
                Case eReinforcementType.Geogrid
                    R = P3.GeoGrids(iGeoDATASEt).J * mWidth / SP.S
                    Return R
                Case eReinforcementType.Geotextile
                    R = P3.Geotextiles(iGeoDATASEt).J * mWidth / SP.S
                    Return R
            End Select

        End Function
        ''' <summary>
        ''' Maps a depth ratio to a factor for geosynthetics. The factor passes through the
        ''' breakpoints (0, 0.2) and (0.3, 1), holds at 1 from 0.3 to 0.8 inclusive, and then goes
        ''' from 1 at 0.8 to 0.5 at 1. MyXML is used without a null check here, so callers must
        ''' supply one.
        ''' </summary>
        Public Shared Function MSE_DTmax_AllenDiagramGeosynthetics(ByRef zByH As Double, ByRef MyXML As MyXML_Result) As Double
            If zByH < 0.3 Then
                Dim MSE_FinalTmax As Double = Find_VALinBetweenX(zByH, 0, 0.2, 0.3, 1)
                MyXML.Add_SimpleEqual("D", "tmax", "0.2 + 0.75 *[(z+s)/(h+s)]/0.3=" & Math.Round(MSE_FinalTmax, 3), " from original Allen original diagrams for geogrids-geotextiles z+s/h+s smaller than 0.3")
                Return MSE_FinalTmax
            ElseIf zByH > 0.8 Then
                Dim MSE_FinalTmax As Double = Find_VALinBetweenX(zByH, 0.8, 1, 1, 0.5)
                MyXML.Add_SimpleEqual("D", "tmax", "1 - 0.5 *[(z+s)/(h+s)-0.8]/0.2=" & Math.Round(MSE_FinalTmax, 3), " from original Allen original diagrams for geogrids-geotextiles z+s/h+s greater than 0.8")
                MyXML.Add_SimpleText("Bottom diagram has been modified to 0.5 min value vs. 0.2 based on later works")
                Return MSE_FinalTmax
            Else
                MyXML.Add_SimpleEqual("D", "tmax", "1", " from original Allen original diagrams for geogrids-geotextiles z+s/h+s between 0.3 and 0.8")
                Return 1
            End If
        End Function

        ''' <summary>
        ''' The steel version uses the breakpoints (0, 0.2) and (0.7, 1), holds at 1 up to 0.9, and
        ''' falls to 0.8 at a ratio of 1. As in the geosynthetic version, a non-null MyXML is
        ''' required.
        ''' </summary>
        Public Shared Function MSE_DTmax_AllenDiagramSteelStrips(ByRef zByH As Double, ByRef MyXML As MyXML_Result) As Double
            If zByH < 0.7 Then
                Dim MSE_FinalTmax As Double = Find_VALinBetweenX(zByH, 0, 0.2, 0.7, 1)
                MyXML.Add_SimpleEqual("D", "tmax", "0.2 + 0.8 *[(z+s)/(h+s)]/0.7=" & Math.Round(MSE_FinalTmax, 3), " from original Allen original diagrams for steel reinf z+s/h+s smaller than 0.7")
                Return MSE_FinalTmax
            ElseIf zByH > 0.9 Then
                Dim MSE_FinalTmax As Double = Find_VALinBetweenX(zByH, 0.9, 1, 1, 0.8)
                MyXML.Add_SimpleEqual("D", "tmax", "1 - 0.2 *[(z+s)/(h+s)-0.9]/0.1=" & Math.Round(MSE_FinalTmax, 3), " from original Allen original diagrams for steel z+s/h+s greater than 0.9")
                Return MSE_FinalTmax
            Else
                MyXML.Add_SimpleEqual("D", "tmax", "1", " from original Allen original diagrams for geogrids-geotextiles z+s/h+s between 0.7 and 0.9")
                Return 1
            End If
        End Function

#End Region
    End Class
End Module
End Namespace
