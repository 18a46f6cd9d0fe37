' Computes tidal uplift and hydrostatic base pressure for a retaining wall, and clears NaN spring
' reactions for inclined walls; RT_Wall holds that wall's result arrays, rebar sets, type-specific
' options, geometry helpers and XML serialization. Both water routines read two elevations through
' MODwater.Water_EL for stage MyN of the design section's first staging entry. The left elevation
' comes from the last point of ST.SurfaceL and the right one from the first point of ST.SurfaceR.
' Both routines stop when those two elevations are exactly equal. Results are written into the
' arrays passed ByRef, indexed by stage MyN.
Imports DEEPEX2014.MOD_ConcreteSections
Imports MathNet.Numerics.Random
Imports MathNet.Numerics.Statistics
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Returns the net uplift as a triangle of head difference across the base, and returns its
    ''' moment about Xc through MtidalUplift. Example: WL_Left=5, WL_Right=3, Ybase=0, B=6 gives
    ''' dHL=2, F=0.5*2*6*g*ConvG=6*g*ConvG, and Xf=x(0)+2, so the moment is |Xc-Xf|*F.
    ''' </summary>
    Public Function CALC_RT_WALL_TidalUpliftAndMoment(ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef R As RT_Wall, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Xc As Double, ByRef MtidalUplift As Double) As Double
        Dim Bbase As Double = R.B
        ' Cleared first so that each zero-force exit also leaves a zero moment.
        MtidalUplift = 0
        Dim iW As Integer
        Dim WL_Left, WL_Right As Double
        Dim Ybase As Double = R.y(0)
        Dim F As Double

        ' iW is only passed through to Water_EL and is not read afterwards in this function.
        WL_Left = MODwater.Water_EL(MyN, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X, DS, iW, DS.Staging(0).S(MyN))
        WL_Right = MODwater.Water_EL(MyN, ST.SurfaceR(0).X, DS, iW, DS.Staging(0).S(MyN))

        ' An exact floating comparison; equal levels mean no net head and therefore no uplift.
        If WL_Left = WL_Right Then
            Return 0
        ElseIf WL_Left >= Ybase And WL_Right >= Ybase Then
            Dim dHL, dHR, Xf As Double
            ' Only the higher side carries head, so one of dHL or dHR is always zero and their sum
            ' is the absolute difference.
            If WL_Left > WL_Right Then
                dHL = WL_Left - WL_Right
                dHR = 0
                ' Higher water on the left puts the triangle's peak at the left edge, so its
                ' centroid lies B/3 from x(0).
                Xf = R.x(0) + Bbase / 3
            Else
                dHR = WL_Right - WL_Left
                dHL = 0
                ' Higher water on the right mirrors the left case, so the centroid lies 2B/3 from
                ' x(0).
                Xf = R.x(0) + 2 * Bbase / 3
            End If
            ' The area of the pressure triangle times the unit weight gives a force per unit
            ' length; ConvG scales g into the project's units.
            F = 0.5 * (dHL + dHR) * Bbase * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            ' Abs gives a magnitude only, so the sign of the moment does not depend on which side
            ' of Xc the resultant falls.
            MtidalUplift = Math.Abs(Xc - Xf) * F
            Return F
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Writes base uplift pressures for stage MyN into up(j, MyN) of every reinforcement line whose
    ''' first IsAtBot flag is set. Each point gets a value from Find_VALinBetweenX using its xp
    ''' between (x(0), uL) and (x(0)+B, uR).
    ''' </summary>
    Public Sub Calc_RT_wall_PlaceBasePressureHydrostatic(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim WL_Left, WL_Right As Double
        Dim iW As Integer
        Dim Ybase As Double = R.y(0)
        Dim uL, uR, X1, X2 As Double

        WL_Left = MODwater.Water_EL(MyN, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X, DS, iW, DS.Staging(0).S(MyN))
        WL_Right = MODwater.Water_EL(MyN, ST.SurfaceR(0).X, DS, iW, DS.Staging(0).S(MyN))

        ' On equal levels the existing up values are left as they are and are not zeroed.
        If WL_Left = WL_Right Then Exit Sub

        ' Each edge pressure is clamped at zero when its water is below the base. Example:
        ' WL_Left=4, WL_Right=2, Ybase=1 gives uL=3*g*ConvG and uR=1*g*ConvG.
        uL = Math.Max(WL_Left - Ybase, 0) * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        uR = Math.Max(WL_Right - Ybase, 0) * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        ' Both levels are at or below the base, so there is nothing to place.
        If uL = 0 And uR = 0 Then Exit Sub

        X1 = R.x(0)
        ' The base span runs from the first vertex across the stored width B.
        X2 = X1 + R.B
        For i As Integer = 0 To R.RL.GetUpperBound(0)
            ' A line whose IsAtBot or up array is missing or too short raises an error here; it is
            ' swallowed so that the remaining lines are still processed.
            Try
                If R.RL(i).IsAtBot(0) Then
                    For j As Integer = 0 To R.RL(i).up.GetUpperBound(0)
                        ' Lines that are not at the bottom keep their previous values for this
                        ' stage.
                        R.RL(i).up(j, MyN) = Mod_Math.Find_VALinBetweenX(R.RL(i).xp(j), X1, uL, X2, uR)
                    Next
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Acts only for RT walls that are inclined with a nonzero BetaWall. For those, it replaces NaN
    ''' reactions at stage MyN in the four spring arrays with 0.
    ''' </summary>
    Public Sub RT_Wall_SetNanToZero(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef w As MOD_WallTemplate.WallInstance)
        If w.UseRT_Wall And w.WallIsInclined And Not w.BetaWall = 0 Then
            ' The loop bound is taken from RES.EL, so each of SpLJ, SpLI, SpRI and SpRJ must have
            ' at least that many entries.
            For i As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                If Double.IsNaN(MyW.SpLJ(i).R(MyN)) Then MyW.SpLJ(i).R(MyN) = 0
                If Double.IsNaN(MyW.SpLI(i).R(MyN)) Then MyW.SpLI(i).R(MyN) = 0
                If Double.IsNaN(MyW.SpRI(i).R(MyN)) Then MyW.SpRI(i).R(MyN) = 0
                If Double.IsNaN(MyW.SpRJ(i).R(MyN)) Then MyW.SpRJ(i).R(MyN) = 0
            Next
        End If
    End Sub

    Partial Public Class RT_Wall

        'REB-
        Public RebarSets As New List(Of ReinforcementSet)
        ''' <summary>
        ''' Shrinkage rebar is serialized separately from RebarSets under its own element name.
        ''' </summary>
        Public REB_Shrink As Rebar = New Rebar
        Public REB_ShrinkS As Double
        Public REB_ShrX() As RT_ShrinkageRline



        Public Mtoe() As Double
        Public Mheel() As Double
        Public Vtoe() As Double
        Public Vheel() As Double

        Public MheelFactored() As Double
        Public VheelFactored() As Double

        Public MheelNoBase() As Double
        Public VheelNoBase() As Double

        Public MheelFactoredNoBase() As Double
        Public VheelFactoredNoBase() As Double


        Public McapHeel() As Double
        Public MCapToe() As Double
        Public VcapHeel() As Double
        Public VcapToe() As Double

        'For EC7 calculations
        Public AsShrinkageMin As Double
        Public nRshrink As Integer

        Public Mres() As Double
        Public Mdr() As Double 'Moment due to Drive
        Public FXdr() As Double
        Public FXres_SUP() As Double
        Public FXres() As Double
        Public FXres_Key() As Double
        Public FXres_Piles() As Double
        Public BaseShear() As Double
        Public Nres() As Double
        Public Nrbase() As Double
        Public Wwall As Double
        Public tBase() As Double
        Public Qmax() As Double
        Public QbaseMax() As Double
        Public QbaseMin() As Double

        Public Nc() As Double
        Public Nq() As Double
        Public Ng() As Double
        Public Fcs() As Double
        Public Fqs() As Double
        Public Fgs() As Double
        Public Fcd() As Double
        Public Fqd() As Double
        Public Fgd() As Double
        Public Fci() As Double
        Public Fqi() As Double
        Public Fgi() As Double


        Public Mres_FU() As Double
        Public Nrbase_FU() As Double
        Public Qmax_FU() As Double
        Public Wsoil() As Double 'REB

        Public UseGFRP As Boolean
        Public GFRPmatIndex As Integer


        '-----------------SEGMENTAL BLOCKS---------------------
        Public UserPT As New List(Of Dpoint)
        '-------------------END SEGMENTAL BLOCK----------------

        'New Additions
        Public Const Type_GravityWall As Integer = 0
        ''' <summary>
        ''' Integer codes for the wall kinds.
        ''' </summary>
        Public Const Type_Pier As Integer = 1
        Public Const Type_Abutment As Integer = 2
        Public Const Type_QuayWall As Integer = 3
        Public Const Type_SegmentalBlock As Integer = 4


        'Pier- OPTIONS
        Public Piles As New List(Of FootingPile)

        'Abutment OPTIONS

        'Quay Wall options
        Public InfillZones As New List(Of InfillZone)
        ''' <summary>
        ''' Default cell counts and wall, ceiling and floor thicknesses for the quay wall option,
        ''' used until the user changes them.
        ''' </summary>
        Public Quay_Nx As Integer = 3
        Public Quay_Ny As Integer = 6
        Public Quay_TwallExternal As Double = 4
        Public Quay_TwallInternal As Double = 3
        Public Quay_Tceiling As Double = 3
        Public Quay_Tfloor As Double = 3

        'Options for segmental BLock
        Public h1_cap As Double = 3
        Public h2_cap As Double = 3
        Public L1_cap As Double = 10
        Public L2_cap As Double = 5
        Public AngleCope As Double = 45

        Public Blocks As New List(Of MOD_SegmentalBlock.SegmentalBlock)
        Public Galleries As New List(Of DrainageGallery) 'To be applied to any footing, for rainfall collection


        ''' <summary>
        ''' Every new wall starts without a key and with a placeholder name, which ReadXMLlist
        ''' replaces.
        ''' </summary>
        Public Sub New()
            UserHasKey = False
            Name = "New Gravity Wall"
        End Sub

        ''' <summary>
        ''' Indexes RebarSets directly, so an out-of-range index throws.
        ''' </summary>
        Function REB_Use(ByRef i As Integer) As Boolean
            Return RebarSets(i).Use
        End Function
        ''' <summary>
        ''' Returns Nothing rather than an empty array when there are no rebar sets.
        ''' </summary>
        Function REB_Use() As Boolean()
            Dim N As Integer = RebarSets.Count - 1
            If N < 0 Then Return Nothing

            Dim U(N) As Boolean
            For i = 0 To N
                U(i) = RebarSets(i).Use
            Next
            Return U
        End Function

        ''' <summary>
        ''' These accessors forward to the matching field of RebarSets(i), and WriteToXML relies on
        ''' them.
        ''' </summary>
        Function REB(ByRef i As Integer) As Rebar
            Return RebarSets(i).R
        End Function
        Function REB_S(ByRef i As Integer) As Double
            Return RebarSets(i).Space
        End Function
        Function REB_C(ByRef i As Integer) As Double
            Return RebarSets(i).C
        End Function
        Function REB_N(ByRef i As Integer) As Double
            Return RebarSets(i).N
        End Function
        Function REB_Ast(ByRef i As Integer) As Double
            Return RebarSets(i).Ast
        End Function


        Function FindMaxX() As Double
            Return DEEPEX2014.Mod_Math.Array_FindMax(x)
        End Function
        Function FindMinX() As Double
            Return DEEPEX2014.Mod_Math.Array_FindMin(x)
        End Function
        ''' <summary>
        ''' Returns the midpoint of the horizontal extent of the vertices; for x between 2 and 8 it
        ''' returns 5.
        ''' </summary>
        Function FindXcenter() As Double
            Dim minx As Double = FindMinX()
            Dim maxx As Double = FindMaxX()
            Return 0.5 * (minx + maxx)
        End Function


        ''' <summary>
        ''' The base width runs from x(0) to the farthest x among RL entries flagged at the bottom,
        ''' using the same index i in RL and x. For an inclined wall the width is stretched by
        ''' 1/|cos|; for example, 4 at 0.2 rad gives about 4.08.
        ''' </summary>
        Public Function ReturnWallBase(ByRef BETAWALLrad As Double) As Double
            Dim B1 As Double = x(0)
            ' Starting B2 at B1 keeps the width at or above zero, and it stays 0 when no bottom
            ' line is found.
            Dim B2 As Double = B1
            For i As Integer = RL.GetUpperBound(0) To 0 Step -1

                ' Entries without IsAtBot are skipped here instead of throwing.
                If RL(i).IsAtBot Is Nothing Then Continue For
                If RL(i).IsAtBot(0) Then
                    B2 = Math.Max(B2, x(i))
                End If
            Next
            Dim B As Double
            B = Math.Abs(B2 - B1)
            If Not BETAWALLrad = 0 Then
                B = B * (1 / Math.Abs(Math.Cos(BETAWALLrad)))
            End If
            Return B
        End Function

        ''' <summary>
        ''' Segmental block walls sum the area of each block; the centroids that AreaAndCentroid
        ''' returns are discarded. All other types use the polygon area of x and y.
        ''' </summary>
        Public Function ReturnArea()
            Dim Atot As Double = 0
            If Type = WallType.SegmentalBlock Then
                For Each blk In Blocks
                    Dim A As Double
                    Dim Xc As Double
                    Dim YC As Double
                    A = blk.AreaAndCentroid(Xc, YC)
                    Atot += A
                Next
                Return Atot
            End If

            Return DEEPEX2014.Mod_Math.Region_Area(x, y, False)
        End Function
        'XML 
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of RT_Wall))
            ' Writes one container element named GENNAME, and each wall inside it gets its list
            ' position as its ID.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            Dim i As Integer = -1
            For Each ID In L
                i = i + 1
                ID.WriteToXML(w, i)
            Next

            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of RT_Wall))
            ' The target list is emptied first, so reading replaces the list instead of appending
            ' to it.
            L.Clear()
            Dim i As Integer = -1
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    ' Nodes with any other name are ignored.
                    Case "RT_Wall"
                        Dim D As New RT_Wall
                        i = i + 1
                        ' A default name is set before ReadXML, so a stored Name, if one is read,
                        ' takes its place.
                        D.Name = "RT Wall " & CStr(i)
                        D.ReadXML(w)

                        L.Add(D)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes the wall as one RT_Wall element in a fixed order: scalar settings, coordinates,
        ''' rebar sets, flags, material indices, user points, piles, quay settings, infill zones,
        ''' blocks and galleries.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("RT_Wall")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)

            w.WriteElementString("Type", CStr(Type))
            w.WriteElementString("B", CStr(B))
            w.WriteElementString("H", CStr(H))
            w.WriteElementString("IboTR", CStr(IboTR))
            w.WriteElementString("iKey1", CStr(iKey1))
            w.WriteElementString("iKey2", CStr(iKey2))
            w.WriteElementString("iTopL", CStr(iTopL))
            w.WriteElementString("iTopR", CStr(iTopR))
            w.WriteElementString("Th", CStr(Th))
            w.WriteElementString("Tk", CStr(Tk))
            w.WriteElementString("Ts", CStr(Ts))
            w.WriteElementString("Tt", CStr(Tt))
            w.WriteElementString("TstemExtend", CStr(TstemExtend))

            w.WriteElementString("UseBackSlope", CStr(UseBackSlope))
            w.WriteElementString("UseFrontSlope", CStr(UseFrontSlope))
            w.WriteElementString("UseKey", CStr(UseKey))

            w.WriteElementString("Xh", CStr(Xh))
            w.WriteElementString("Xk", CStr(Xk))
            w.WriteElementString("Xs", CStr(Xs))
            w.WriteElementString("Xt", CStr(Xt))
            w.WriteElementString("Yk", CStr(Yk))
            w.WriteElementString("Ys", CStr(Ys))

            w.WriteElementString("UserHasKey", CStr(UserHasKey))

            MOD_Concrete.WriteRebarToXML(w, "REB_Shrink", REB_Shrink, "REB_Shrink")
            w.WriteElementString("REB_ShrinkAS", CStr(REB_ShrinkAS))

            w.WriteElementString("GeneralType", CStr(GeneralType))
            w.WriteElementString("Sact", CStr(Sact))
            w.WriteElementString("SpaceH", CStr(SpaceH))
            w.WriteElementString("Spass", CStr(Spass))
            w.WriteElementString("WidthH", CStr(WidthH))

            w.WriteElementString("AbutmentWidth", CStr(AbutmentWidth))


            'Option for Block Cap
            w.WriteElementString("UseCap", CStr(UseCap))
            w.WriteElementString("h1_cap", CStr(h1_cap))
            w.WriteElementString("h2_cap", CStr(h2_cap))
            w.WriteElementString("L1_cap", CStr(L1_cap))
            w.WriteElementString("L2_cap", CStr(L2_cap))

            w.WriteElementString("CopeTop", CStr(CopeTop))
            w.WriteElementString("Hcope", CStr(Hcope))
            w.WriteElementString("AngleCope", CStr(AngleCope))


            ' Points stores the upper bound and not the count, so it is -1 for no vertices and 0
            ' for one.
            Dim N As Integer
            If x Is Nothing Then
                N = -1
            Else
                N = x.GetUpperBound(0)
            End If
            w.WriteStartElement("Coordinates")
            w.WriteAttributeString("ID", CStr(N))
            w.WriteElementString("Points", CStr(N))
            If N >= 0 Then
                Dim uBound As Integer = N
                Dim i As Integer = 0
                Do While i <= uBound
                    w.WriteStartElement("Point")
                    w.WriteAttributeString("ID", CStr(i))
                    w.WriteElementString("x", CStr(x(i)))
                    w.WriteElementString("y", CStr(y(i)))
                    w.WriteEndElement()
                    i = i + 1
                Loop
            End If
            w.WriteEndElement()
            ' As with the coordinates, N is the last index of RebarSets and -1 when the list is
            ' absent or empty.
            If RebarSets Is Nothing Then
                N = -1
            Else
                N = RebarSets.Count - 1
            End If
            w.WriteStartElement("Rebars")
            w.WriteAttributeString("ID", CStr(N))
            Dim A As Integer
            Dim rebOpen As Boolean = False
            ' If writing any rebar set fails, the remaining sets are skipped. The Catch closes a
            ' REB element left open, so the Rebars element ends in the right place.
            Try
                w.WriteElementString("Points", CStr(N))
                If (N >= 0) Then
                    A = N
                    For i = 0 To A
                        w.WriteStartElement("REB")
                        rebOpen = True
                        w.WriteAttributeString("ID", CStr(i))
                        MOD_Concrete.WriteRebarToXML(w, i, REB(i), "Rebar_steel")
                        w.WriteElementString("REB_C", CStr(REB_C(i)))
                        w.WriteElementString("REB_N", CStr(REB_N(i)))
                        w.WriteElementString("REB_S", CStr(REB_S(i)))
                        w.WriteElementString("REB_Use", CStr(REB_Use(i)))
                        w.WriteElementString("REB_Ast", CStr(REB_Ast(i)))
                        w.WriteEndElement()
                        rebOpen = False
                    Next i
                End If
            Catch ex As Exception
                ' Without this, the EndElement below would close the open REB element instead of
                ' Rebars.
                If rebOpen Then w.WriteEndElement()

            End Try
            w.WriteEndElement()

            w.WriteElementString("UseStem", CStr(UseStem))
            w.WriteElementString("UseToe", CStr(UseToe))
            w.WriteElementString("DrainBackFace", CStr(DrainBackFace))
            w.WriteElementString("UseHeel", CStr(UseHeel))
            w.WriteElementString("UseDriveAtBackEdge", CStr(UseDriveAtBackEdge))


            w.WriteElementString("ConcSteelIndex", CStr(ConcSteelIndex))
            w.WriteElementString("ConcMatIndex", CStr(ConcMatIndex))

            w.WriteElementString("useUserPTS", CStr(useUserPTS))
            ' Writes the user points list; useUserPTS, written just before it, is stored as a
            ' separate flag.
            MOD_XML.WriteDpointListToXML(w, UserPT, "UserPT", "user")
            w.WriteElementString("GeneralType", CStr(GeneralType))

            w.WriteElementString("PilesAreFixed", CStr(PilesAreFixed))
            ' Piles are written whether or not the wall is a pier.
            FootingPile.WriteXMLlist(w, Piles, "All", "FootingPiles")

            w.WriteElementString("Quay_Nx", CStr(Quay_Nx))
            w.WriteElementString("Quay_Ny", CStr(Quay_Ny))
            w.WriteElementString("Quay_TwallExternal", CStr(Quay_TwallExternal))
            w.WriteElementString("Quay_TwallInternal", CStr(Quay_TwallInternal))
            w.WriteElementString("Quay_Tceiling", CStr(Quay_Tceiling))
            w.WriteElementString("Quay_Tfloor", CStr(Quay_Tfloor))


            ' Infill zones, blocks and galleries are each delegated to their own type's list
            ' writer.
            InfillZone.WriteXMLlist(w, InfillZones, "InfillZones")

            MOD_SegmentalBlock.SegmentalBlock.WriteXMLlist(w, Blocks, "Blocks")


            DrainageGallery.WriteXMLlist(w, "Galleries", Galleries)

            ' Closes the RT_Wall element opened at the start of this method.
            w.WriteEndElement()
        End Sub

    End Class
End Module
End Namespace
