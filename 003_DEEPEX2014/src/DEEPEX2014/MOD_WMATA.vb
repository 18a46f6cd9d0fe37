' Turns active earth pressures into braced-excavation design pressures and adds surcharge
' pressures for a wall at one stage. SetEarthPressures counts the supports. With at most one
' support it scales active pressures by a stiffness factor. Otherwise it swaps them for a
' trapezoid with the same total force, raised to a minimum that grows with the ground height
' inside a 1:1 influence zone. Strip, line and footing loads share one pattern: a one-slice
' SlidingSurface is built over that zone, the load inside it is measured, and SetWMATAsurcharge
' spreads that load down the wall.
Imports DeepEx2

Namespace DEEPEX2014
Module MOD_WMATA
    ''' <summary>
    ''' Shared routines only; every result is written into the WallResults and report objects passed
    ''' in, so nothing is kept between calls.
    ''' </summary>
    Public Class WMATA_METHODS
        ''' <summary>
        ''' Load-type codes read by SetWMATAsurcharge; each picks a set of depth, spread and
        ''' magnitude coefficients there.
        ''' </summary>
        Public Const LOADTYPE_INDIVIDUAL_FOOTING_AS_POINTLOAD As Integer = 0
        Public Const LOADTYPE_CONTINUOUS_FOOTING_AS_LINELOAD_PARALLEL As Integer = 1
        Public Const LOADTYPE_AERIAL_LOAD As Integer = 2
        Public Const LOADTYPE_CONTINOUS_FOOTING_AS_LINELOAD_PERPENDICULAR As Integer = 3

        Public Shared Sub SetEarthPressures(ByRef MyN As Integer, ByRef MyW As WallResults _
  , ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ST As Stage _
            , ByRef MyXML As MyXML_Result, ByRef WSEC() As Wall, ByRef DRside As Integer _
            , ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance _
                , ByRef P3 As Project3D_Deep)
            ' The support count from this list picks the pressure method; the two True flags are
            ' passed through unchanged.
            Dim mySupports As New List(Of Integer)
            mySupports = DS.ListOfSupportsAtWall(Windex, MyN, True, True)
            Dim myNOfSupports As Integer = mySupports.Count
            ' Both calls run before either branch, so the factored and apparent routines below
            ' work on the pressures these calls leave in MyW for stage MyN.
            Drive_Ka(MyN, MyW, DRside)
            MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN _
                                       , DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo _
                                       , False, Winst, 1)
            ' Zero or one support counts as cantilever-like and keeps the active pressure shape;
            ' two or more switch to the trapezoid.
            If myNOfSupports <= 1 Then
                'case of one support or cantilever
                'set earth pressures as 1.25x active pressures
                SetActiveWithFactorPressures(MyN, MyW, DS, Windex, ST, MyXML, WSEC, DRside)
            Else
                'set earth pressures as apparent pressures
                SetApparentPressures(MyN, MyW, DS, Windex, ST, MyXML, WSEC, DRside, Winst, P3)
            End If

        End Sub

        ''' <summary>
        ''' Writes the factor to the report, then multiplies the existing active driving pressures
        ''' in place; the shape of the pressure diagram is unchanged.
        ''' </summary>
        Public Shared Sub SetActiveWithFactorPressures(ByRef MyN As Integer, ByRef MyW As WallResults _
           , ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ST As Stage _
               , ByRef MyXML As MyXML_Result, ByRef WSEC() As Wall, ByRef DRside As Integer)
            Dim StiffFactor As Double = ReturnStiffnessFactor(DS, Windex, MyN, WSEC)
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("WMATA driving earth pressures, stage: " & ST.Name)
            MyXML.Add_SimpleEqual("Stiffness factor m", "", Math.Round(StiffFactor, 2), " ")
            MyXML.Add_SimpleText("For a case with cantilever or walls with one support, pressures set from active x " & Math.Round(StiffFactor, 3))
            MyXML.Add_SimpleEqual("Apparent pressures set as trapezoid, max. pressure from 0.2H to 0.8H and stiffness factor m", "", Math.Round(StiffFactor, 2), " ")
            Drive_KaMult(MyN, MyW, DRside, StiffFactor)
        End Sub

        ''' <summary>
        ''' Works out the stiffness factor for this wall and stage, then hands the rest to
        ''' SetApparentPressuresBase, which needs no DesignSection.
        ''' </summary>
        Public Shared Sub SetApparentPressures(ByRef MyN As Integer, ByRef MyW As WallResults _
 , ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ST As Stage _
     , ByRef MyXML As MyXML_Result, ByRef WSEC() As Wall, ByRef DRside As Integer, ByRef Winst As WallInstance _
         , ByRef P3 As Project3D_Deep)
            Dim StiffFactor As Double = ReturnStiffnessFactor(DS, Windex, MyN, WSEC)
            SetApparentPressuresBase(MyN, MyW, ST, MyXML, DS.ProjectInfo, StiffFactor, DRside, Winst, P3)
        End Sub

        Public Shared Sub SetApparentPressuresBase(ByRef MyN As Integer, ByRef MyW As WallResults _
            , ByRef ST As Stage _
            , ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef StiffFactor As Double _
            , ByRef DRSide As Integer, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)
            Dim YGr, YExc As Double
            ' iStg and iExc stay 0 until SetExcavationLevelsAndIndexes fills them, so the stress
            ' reads just below use index 0.
            Dim iStg As Integer = 0
            Dim iExc As Integer = 0

            Dim Hexc As Double ' excavation height
            Dim Qpress_ActiveFactor As Double
            ' DRSide <= 0 selects the left-side arrays and a positive value the right side; the
            ' same rule is used all through this class.
            If DRSide <= 0 Then
                Qpress_ActiveFactor = MyW.SvL(iStg, MyN)
            Else
                Qpress_ActiveFactor = MyW.SvR(iStg, MyN)
            End If

            Dim Qpress_SV As Double
            Select Case DRSide
                Case Is <= 0
                    Qpress_SV = MyW.SvTL(iStg, MyN)
                Case Is > 0
                    Qpress_SV = MyW.SvTR(iStg, MyN)
            End Select

            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("WMATA apparent driving earth pressures, stage: " & ST.Name)
            MyXML.Add_SimpleText("Excavation height H= " & Math.Round(Hexc, 3) & ", Surface ELtop: = " & Math.Round(YGr, 3) & ", Excavation ELexc: " & Math.Round(YExc, 3))
            MyXML.Add_SimpleEqual("Total vertical stress " & Mod_Math.GREEK_Sigma, "vt.Bot", Math.Round(Qpress_SV, 3), MyI.UnitS & " at excavation level.")
            MyXML.Add_SimpleEqual("Effective vertical stress " & Mod_Math.GREEK_Sigma, "ve.Bot", Math.Round(Qpress_ActiveFactor, 3), MyI.UnitS & " at excavation level.")
            MyXML.Add_SimpleEqual("Apparent pressures set as trapezoid, max. pressure from 0.2H to 0.8H and stiffness factor m", "", Math.Round(StiffFactor, 2), " ")

            ' Supplies the excavation and ground elevations, the height Hexc and the indexes iStg
            ' and iExc that every step below relies on.
            SetExcavationLevelsAndIndexes(ST, MyW, YExc, YGr, Hexc, DRSide, iExc, iStg)

            Dim y02, y01 As Double

            ' Both ramps are 0.2H, so the flat top covers the middle 0.6H and the trapezoid area
            ' is q x (H - 0.1H - 0.1H) = 0.8H x q.
            y02 = 0.2 * Hexc  'max. pressure starts 20% of the excavation height below the top
            y01 = 0.2 * Hexc  'max. pressure ends 20% of the excavation height above the excavation level

            Call Drive_KaMult(MyN, MyW, DRSide, StiffFactor) 'Multiply active pressures by stiffness factor
            ' Integrates the active pressures from index 0 down to iStg; scaled by the stiffness
            ' factor, this is the total force the trapezoid must match.
            Dim iqLOW_Act As Double = Integrate_ActivePressures(MyW, MyN, 0, iStg, DRSide)
            Dim iqLOW As Double = iqLOW_Act * StiffFactor
            ' Solves area = q(2H - y02 - y01)/2 for q. Example: force 100 and H = 10 give q =
            ' 200/16 = 12.5, and 12.5 x (10 - 1 - 1) = 100.
            Dim Apparent_Pressures_MAX As Double = 2 * iqLOW / (2 * Hexc - y02 - y01)
            MyXML.Add_TwoParameterFraction("Initial max. trap pressure q", "max.o", "2 x " & Math.Round(StiffFactor, 3) & "F", "x.active", "1.6 H", "", Math.Round(Apparent_Pressures_MAX, 3), MyI.UnitS)
            Dim YgrMax As Double
            Dim XlimInfluence As Double
            Dim LIM_MaxH_and_YGRmax As Double = 0
            ' Besides the elevation, this fills LIM_MaxH_and_YGRmax with the ground height above
            ' the excavation inside the 1:1 zone, which scales the minimum pressure.
            YgrMax = FindMaxElevationWithinInfluenceLine(MyN, ST, Winst, DRSide, MyI, LIM_MaxH_and_YGRmax, XlimInfluence, P3)
            MyXML.Add_SimpleEqual("Max. ground elevation within 1:1 influence zone El", "gr.max", Math.Round(YgrMax, 3), MyI.UnitL)
            MyXML.Add_SimpleEqual("Max. H for min apparent pressures within 1:1 influence zone H", "max", Math.Round(LIM_MaxH_and_YGRmax, 3), MyI.UnitL)
            ' The default rate follows the stiffness factor: 1.25 gives 25 and 1.5 (anything above
            ' 1.26) gives 29. Minimum-pressure option types 4 and 5 then force 25 or 29.
            Dim ConstQmin As Double = 25
            If StiffFactor > 1.26 Then ConstQmin = 29
            Select Case ST.MinPressureOpts.Type
                Case 4 'case 4: 25 p.s.f per foot (H_IN_FT) per foot of apparent pressure

                    ConstQmin = 25
                Case 5 'case 5:  29 p.s.f per foot (H_IN_FT) per foot of apparent pressure
                    ConstQmin = 29
            End Select
            MyXML.Add_SimpleEqual("Min apparent pressure needs to be smaller than q", "min", ConstQmin & " Hmax (ft)", " in psf")
            ' Dividing by 1000 turns the psf-per-foot rate into thousands per foot, which unit
            ' system 1 uses as it stands.
            ConstQmin = ConstQmin / 1000
            ' Other unit systems convert the rate as stress per length, multiplying by the stress
            ' factor and dividing by the length factor between unit set 0 and the project's set.
            If MyI.UnitSystem <> 1 Then
                Dim myFactor As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                ConstQmin *= myFactor.S / myFactor.L
            End If
            ' Example: 25/1000 per ft with Hmax = 30 ft gives a minimum of 0.75.
            Dim QminMTHD2 As Double = ConstQmin * LIM_MaxH_and_YGRmax
            MyXML.Add_TwoParameterMultiply("q", "min", Math.Round(ConstQmin, 4), "", "H", "max", Math.Round(QminMTHD2, 3), MyI.UnitS)

            ' The minimum only ever raises the trapezoid's peak; it never lowers a larger value
            ' from the force balance.
            If QminMTHD2 > Apparent_Pressures_MAX Then
                Apparent_Pressures_MAX = Math.Max(Apparent_Pressures_MAX, QminMTHD2)
            End If

            ' Replaces the driving pressures between the ground and iExc with the trapezoid: ramps
            ' over y02 at the top and y01 at the bottom, peak value in between.
            Call Drive_PlaceTrapezoidalPressures(MyN, DRSide, MyW, iExc, iStg, Hexc, y02, y01, Apparent_Pressures_MAX)
        End Sub

        ''' <summary>
        ''' Returns 1.5 when the base wall or any wall element active on this wall at stage MyN is a
        ''' pile or lagging type, else 1.25; the Max calls let any single such wall win.
        ''' </summary>
        Public Shared Function ReturnStiffnessFactor(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer, ByRef WSEC() As Wall)
            'CHECK THE WALL and other embedded walls
            Dim StiffFactor As Double = 1.25
            ' The base wall only counts while it is active at this stage; a wall built only from
            ' elements is judged by its elements alone.
            If DS.Staging(Windex).S(MyN).BaseWallIsActive = True Then
                StiffFactor = Math.Max(StiffFactor, ReturnStiffnessFactor(WSEC(DS.MyWallIndex(Windex))))
            End If
            If DS.WallElements IsNot Nothing Then
                For i = 0 To DS.WallElements.Count - 1
                    If DS.WallElements(i).IsActive(MyN) And DS.WallElements(i).WallIndex = Windex Then
                        'check index
                        Dim myNWall As Integer = Math.Min(MyN, DS.WallElements(i).WallProperty.GetUpperBound(0))
                        Dim mywindex As Integer = DS.WallElements(i).WallProperty(myNWall)
                        StiffFactor = Math.Max(StiffFactor, ReturnStiffnessFactor(WSEC(mywindex)))
                    End If
                Next
            End If
            Return StiffFactor
        End Function

        ''' <summary>
        ''' Soldier, bearing and drilled piles and lagging get 1.5; every other wall type gets 1.25.
        ''' </summary>
        Public Shared Function ReturnStiffnessFactor(ByRef myW As Wall) As Double
            ReturnStiffnessFactor = 1.25
            If myW.WallType = WallTypes.Soldier_Pile Or myW.WallType = WallTypes.Bearing_Pile Or myW.WallType = WallTypes.Drilled_Pile Or myW.WallType = WallTypes.Lagging Then
                ReturnStiffnessFactor = 1.5
            End If
        End Function

        ''' <summary>
        ''' Returns the highest ground elevation between the wall and where a 1:1 line from the
        ''' excavation area meets the surface. MaxH gets that elevation minus the excavation level,
        ''' and xLIM1 gets the X of the limit. Ground beyond the limit is ignored.
        ''' </summary>
        Public Shared Function FindMaxElevationWithinInfluenceLine(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DR_SIDE As Integer _
                              , ByRef MyI As ProjectInformation _
                              , ByRef MaxH As Double, ByRef xLIM1 As Double, ByRef P3 As Project3D_Deep) As Double
            'FindMaxElevationWithinInfluenceLine: the maximum elevation within the "influence line" is important for the apparent pressures for WMATA
            'we ignore the surcharge effects beyond this influence line to not get an increased apparent pressures

            Dim ELgr_max As Double = DesignSection.GetGroundLevel(ST)
            Dim ELexc As Double = DesignSection.GetExcavationLevel(ST)


            ' Starts as the plain excavation height; only the sloped-surface path below changes
            ' it.
            MaxH = ELgr_max - ELexc ' maximum height of excavation
            'Find minimum X along the excavation level
            Dim m_ALFA As Double
            Dim myBool As Boolean
            ' True asks for the left-side surface angle; the Boolean result says whether one angle
            ' could be found for the stage.
            If DR_SIDE <= 0 Then
                myBool = SingleStageSurfaceAlpha(m_ALFA, ST, True)
            Else 'elements
                myBool = SingleStageSurfaceAlpha(m_ALFA, ST, False)
            End If

            Dim PNTS As New List(Of NODE)
            Dim VECT As New NODE(False)  'defining search vector
            'SEARCH VECTOR will be parallel to the excavation level, to search for minimum X, in case of stepped excavation...
            Dim OFSETX As Double  'offset from the wall
            Dim XL As Double  'minimum X at excavation level
            Dim XGR As Double  'distance of surcharge line from XL (limiting influence area)
            Dim iSrf As Integer
            Dim dblTemp As Double
            ' Offset of 2 in unit system 1 and 0.61 (2 x 0.3048, rounded) otherwise; it sets the
            ' fallback width and how far below the excavation the sloped search starts.
            OFSETX = 2.0#
            If MyI.UnitSystem > 1 Then OFSETX = Math.Round(0.3048 * 2.0#, 2)
            ' Fallback horizontal reach of the zone when the search line meets no surface.
            ' Example: H = 20 gives XGR = 18.
            XGR = ELgr_max - ELexc - OFSETX  'H*tan26
            ' Flat ground, with the angle 0 to two decimals: the ground level itself is the
            ' maximum, so only the limit X is searched and MaxH keeps the plain height.
            If myBool = True And Math.Round(m_ALFA, 2) = 0 Then
                'Elgr_max is at a constant elevation, assumed the same up to the end of the model
                If DR_SIDE <= 0 Then
                    iSrf = ST.SurfaceL.GetUpperBound(0)
                    VECT.X = ST.SurfaceL(iSrf).X
                    dblTemp = 3 * Math.PI / 4
                    ' 3π/4 points the search up and away from a left-side wall (toward smaller X);
                    ' the right side uses π/4. The first intersection found becomes the limit.
                    PNTS = Mod_Math.VectorSurfaceLineIntersect(VECT, dblTemp, ST.SurfaceL, True)
                    XL = ST.SurfaceL(iSrf).X - XGR
                    If PNTS.Count > 0 Then XL = PNTS(0).X
                Else 'elements
                    XL = ST.SurfaceR(0).X + XGR
                    VECT.X = ST.SurfaceR(0).X
                    dblTemp = Math.PI / 4
                    PNTS = Mod_Math.VectorSurfaceLineIntersect(VECT, dblTemp, ST.SurfaceR, False)
                    If PNTS.Count > 0 Then XL = PNTS(0).X
                End If
                xLIM1 = XL
                Return ELgr_max
            End If
            ' For sloped or stepped ground the search starts OFSETX below the excavation level at
            ' the wall face, so the 1:1 line reaches further out.
            VECT.Y = ELexc - OFSETX  'Ground Level is set to A, having aligned the ground level horizontally and stepped upwards

            If DR_SIDE <= 0 Then
                iSrf = ST.SurfaceL.GetUpperBound(0)
                VECT.X = ST.SurfaceL(iSrf).X
                dblTemp = 3 * Math.PI / 4
                PNTS = Mod_Math.VectorSurfaceLineIntersect(VECT, dblTemp, ST.SurfaceL, True)
                XL = ST.SurfaceL(iSrf).X - XGR
                If PNTS.Count > 0 Then XL = PNTS(0).X
                'find the location xL the right side, search for the max ground elevation at the point xL, with
                'elevation at point1.25H
                ELgr_max = Y_Surface(MyN, XL, ST, MyW, P3, False)

                ' Takes the highest surface vertex between the limit and the wall, so a crest
                ' between two vertices inside the zone is not missed.
                For i = iSrf To 0 Step -1
                    If ST.SurfaceL(i).X >= XL Then
                        ELgr_max = Math.Max(ELgr_max, ST.SurfaceL(i).Y)
                    End If
                Next
            Else 'elements
                ' Mirror of the left-side search: the wall is at SurfaceR(0), the zone runs to
                ' larger X, and vertices with X <= XL count.
                Dim iSrf1 As Integer = ST.SurfaceR.GetUpperBound(0)
                XL = ST.SurfaceR(0).X + XGR
                VECT.X = ST.SurfaceR(0).X
                dblTemp = Math.PI / 4
                PNTS = Mod_Math.VectorSurfaceLineIntersect(VECT, dblTemp, ST.SurfaceR, False)
                If PNTS.Count > 0 Then XL = PNTS(0).X
                ELgr_max = Y_Surface(MyN, XL, ST, MyW, P3, False)
                For i = 0 To iSrf1
                    If ST.SurfaceR(i).X <= XL Then
                        ELgr_max = Math.Max(ELgr_max, ST.SurfaceR(i).Y)
                    End If
                Next
            End If
            ' Recomputed from the zone's highest ground, so a slope rising away from the wall
            ' gives a larger height for the minimum pressure.
            MaxH = ELgr_max - ELexc
            xLIM1 = XL
            Return ELgr_max
        End Function

        ''' <summary>
        ''' Spreads a surcharge Q over the wall pressures QpresI/QpresJ at stage MyN. Pressure rises
        ''' linearly from 0 at the load elevation to a peak at Y0, then falls linearly to QL_0 at
        ''' the excavation floor. Bfooting and Yfooting, left at -1, turn off the footing spread
        ''' along the wall.
        ''' </summary>
        Public Shared Sub SetWMATAsurcharge(ByRef MyN As Integer, ByRef Q As Double,
                                   ByRef DR_SIDE As Integer,
                                   ByRef ST As Stage,
                                   ByRef MyW As WallResults, ByRef LOAD_TYPE As Integer, ByRef LOAD_ELEV As Double, ByRef X_FROM_WALL As Double,
                                            Optional ByRef Bfooting As Double = -1, Optional ByRef Yfooting As Double = -1)
            Dim NFACTOR_POINTLD, NFACTOR_STRIP As Double
            Dim Hexc As Double = DesignSection.GetExcavationHeight(ST)
            ' Nothing is added before the excavation has depth, or for loads at or below its
            ' floor.
            If Hexc <= 0 Then Exit Sub
            Dim ELgr_max As Double = DesignSection.GetGroundLevel(ST)
            Dim ELfloor As Double = ELgr_max - Hexc
            If LOAD_ELEV <= ELfloor Then Exit Sub 'no surcharge
            Dim Yb As Double 'depth of surcharge
            'Depth of surcharge
            Yb = LOAD_ELEV - ELfloor 'y' of load (positive downwards)
            ' Yb is the load's height above the excavation floor, so it is positive here.
            If Yb <= 0 Then Exit Sub 'no surcharge
            'Radius of surcharge
            Dim R As Double = X_FROM_WALL / Yb  'distance from influence line R
            Dim i0, i1, iExc As Integer
            i0 = Find_iAtEL(MyW.RES.EL, LOAD_ELEV)      'The elevation of load 
            iExc = Find_iExc(MyW, ST)          'The excavation indexing
            ' A load elevation above the first result node gives a negative index, so it is
            ' clamped to the top node.
            i0 = Math.Max(i0, 0)
            Dim POWER_D As Integer = 1  'parallel + footing (strip load) => positive L
            'Pressures L
            Dim mLF_Point, mLF_Strip As Double

            ' Each type sets how deep the peak lies (NFACTOR_POINTLD), the floor-to-peak ratio
            ' (NFACTOR_STRIP), the magnitude coefficients, and whether Q is divided by Yb or Yb².
            Select Case LOAD_TYPE
                Case LOADTYPE_INDIVIDUAL_FOOTING_AS_POINTLOAD
                    'POINT
                    NFACTOR_POINTLD = 0.6
                    NFACTOR_STRIP = 0.4
                    'Pressures L
                    mLF_Point = 2.1
                    mLF_Strip = 1.8
                    POWER_D = 2
                Case LOADTYPE_CONTINUOUS_FOOTING_AS_LINELOAD_PARALLEL  ' should be used as Type = "strip" surcharge
                    NFACTOR_POINTLD = 0.4
                    NFACTOR_STRIP = 0.25
                    'Pressures L
                    mLF_Point = 1.1
                    mLF_Strip = 0.5
                Case LOADTYPE_AERIAL_LOAD
                    NFACTOR_POINTLD = 0.6
                    NFACTOR_STRIP = 0.25  'Strip -> aerial
                    'Pressures L
                    mLF_Point = 0.8
                    mLF_Strip = 0.5
                Case LOADTYPE_CONTINOUS_FOOTING_AS_LINELOAD_PERPENDICULAR
                    NFACTOR_POINTLD = 0.6
                    NFACTOR_STRIP = 0.4
                    'Pressures L
                    mLF_Point = 1.4
                    mLF_Strip = 1.2
                    POWER_D = 2
            End Select
            Dim A As Double = X_FROM_WALL / Yb  'A = distance from load Z / Yb
            ' Since A x Yb equals the horizontal distance, the peak lies NFACTOR_POINTLD times
            ' that distance below the load. Example: distance 3 with the point type gives 1.8
            ' below.
            Dim Y0 As Double = LOAD_ELEV - NFACTOR_POINTLD * A * Yb '   Yo = The distance from the active cut-off depth (Yb)
            'load is lower than the depth of the surcharge
            If Y0 <= ELfloor Then Exit Sub

            Dim iND_DRside As Integer = DR_SIDE

            ' The sign follows DR_SIDE, and distant loads are cut off at R = mLF_Point/mLF_Strip
            ' (1.167 for the point type). Example: point type, Q = 10, distance 3, Yb = 10 gives R
            ' = 0.3 and a magnitude of (2.1 - 0.54) x 10/100 = 0.156.
            Dim QP_0 As Double = -iND_DRside * Math.Max(mLF_Point - mLF_Strip * R, 0) * Q / Yb ^ POWER_D
            ' The floor value is a fraction of the peak that grows with R. Example continued: 0.4
            ' x 0.3 x 0.156 = 0.0187.
            Dim QL_0 As Double = NFACTOR_STRIP * R * QP_0

            ' A zero peak means the load is beyond the cutoff, Q is 0 or DR_SIDE is 0; there is
            ' nothing to spread.
            If QP_0 = 0 Then Exit Sub
            i1 = Find_iAtEL(MyW.RES.EL, Y0)
            ' Keeps the peak at least one node below the load node, so the division in the first
            ' loop never uses equal indexes.
            i1 = Math.Max(i0 + 1, i1)
            Dim QL As Double
            Dim Bfooting25p, Bfooting25m, Bfooting5, BFootH As Double, iRF As Double
            ' For a footing, the load is scaled by where the wall's RES.y sits relative to the
            ' footing centre Yfooting. The factor is full within ±B/3 and ramps linearly to zero
            ' at ±5B/6; outside that there is no load.
            If Bfooting > 0 Then
                BFootH = Yfooting + 0.8333333333333333 * Bfooting
                Bfooting5 = Yfooting - 0.8333333333333333 * Bfooting
                Bfooting25p = Yfooting + Bfooting / 3  'take the concetration from 0.5-1-0.5
                Bfooting25m = Yfooting - Bfooting / 3

                If MyW.RES.y <= Bfooting5 Or MyW.RES.y >= BFootH Then Exit Sub
                iRF = 1
                ' Each ramp is 5B/6 - B/3 = B/2 wide, which is the divisor. Example: a point B/4
                ' inside the outer edge gets a factor of 0.5.
                If MyW.RES.y > Bfooting5 And MyW.RES.y < Bfooting25m Then iRF = (MyW.RES.y - Bfooting5) / (0.5 * Bfooting)
                If MyW.RES.y > Bfooting25p And MyW.RES.y < BFootH Then iRF = (BFootH - MyW.RES.y) / (0.5 * Bfooting)
                QP_0 *= Math.Abs(iRF)
            End If

            ' First segment: 0 at the load node rising to QP_0 at i1, in proportion to the
            ' elevation drop.
            For i = i0 To i1
                QL = (MyW.RES.EL(i0) - MyW.RES.EL(i)) * QP_0 / (MyW.RES.EL(i0) - MyW.RES.EL(i1)) 'rectilinear
                MyW.QpresI(i, MyN) += QL
                MyW.QpresJ(i, MyN) += QL
            Next
            ' Second segment: from QP_0 at i1 down to QL_0 at the floor elevation, for nodes above
            ' the excavation index.
            For i = i1 + 1 To iExc - 1
                QL = QP_0 - (MyW.RES.EL(i1) - MyW.RES.EL(i)) * (QP_0 - QL_0) / (MyW.RES.EL(i1) - ELfloor)
                MyW.QpresI(i, MyN) += QL
                MyW.QpresJ(i, MyN) += QL
            Next
            MyW.QpresI(iExc, MyN) += QL_0
        End Sub

        ''' <summary>
        ''' Builds the 1:1 influence zone for this wall and stage, then runs the overload that takes
        ''' a ready-made zone.
        ''' </summary>
        Public Shared Sub CalculateStripSurcharge(ByRef S As Surcharge, ByRef MyN As Integer _
                                           , ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults _
                                           , ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCaseIndx As Integer _
                                           , ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef LF As Double _
                                           , ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

            Dim inS As New SlidingSurface
            Dim XlimSearch As Double  'maximum influence line
            inS = SetInflunceZoneAsSlidingSurface(MyN, ST, Winst, DR_SIDE, DS, XlimSearch, P3)
            CalculateStripSurcharge(S, MyN, DR_SIDE, ST, MyW, DS, tempUserCode, SoilCaseIndx, UseStandardFactorB, StandardFactor, LF, inS, P3)
        End Sub

        ''' <summary>
        ''' Measures the part of the strip surcharge inside the zone's single slice, then spreads it
        ''' with the load type stored on the surcharge.
        ''' </summary>
        Public Shared Sub CalculateStripSurcharge(ByRef S As Surcharge, ByRef MyN As Integer _
                                           , ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults _
                                           , ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCaseIndx As Integer _
                                           , ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef LF As Double, ByRef inS As SlidingSurface _
                                           , ByRef P3 As Project3D_Deep)

            ' Surcharges on the wall and field surcharges are skipped here.
            If S.IsOnWall Then Exit Sub
            If S.IsFieldSurcharge Then Exit Sub
            Dim D_Left_limit As Double
            Dim i As Integer
            ' The wall face is the last left-surface vertex, or the first right-surface vertex
            ' when DR_SIDE > 0.
            i = ST.SurfaceL.GetUpperBound(0)
            D_Left_limit = ST.SurfaceL(i).X
            If DR_SIDE > 0 Then
                D_Left_limit = ST.SurfaceR(0).X
            End If
            Dim XBLeft, XBRight As Double
            ' Q_0 is the strip load falling within the slice, scaled by LF. A zero result means
            ' the strip is outside the zone, so it adds nothing.
            Dim Q_0 As Double = inS.Qy_StripLoad(MyN, S, inS.Slices(0).Xs1, inS.Slices(0).Zs1, inS.Slices(0).Xs2, inS.Slices(0).Zs2 _
                                                  , inS.Slices(0).ZT1, inS.Slices(0).ZT2, DS, XBLeft, XBRight, LF, P3)
            If Q_0 = 0 Then Exit Sub

            Dim Xsur As Double, LOAD_ELEV As Double
            ' Index 1 is the strip end toward a left-side wall and index 0 the end toward a
            ' right-side wall; the distance is measured from that end.
            If DR_SIDE <= 0 Then
                Xsur = S.x(1)
                LOAD_ELEV = S.z(1, MyN)
            Else
                Xsur = S.x(0)
                LOAD_ELEV = S.z(0, MyN)
            End If
            Dim X_FROM_WALL As Double = Math.Abs(D_Left_limit - Xsur)
            Call WMATA_METHODS.SetWMATAsurcharge(MyN, Q_0, DR_SIDE, ST, MyW, S.WMATA_Method, LOAD_ELEV, X_FROM_WALL)
        End Sub

        ''' <summary>
        ''' Builds the influence zone, then hands the line load to CalculateLineLoadFull.
        ''' </summary>
        Public Shared Sub CalculateLineLoad(ByRef S As LineLoad, ByRef MyN As Integer _
                                           , ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults _
                                           , ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCaseIndx As Integer _
                                           , ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef LF As Double _
                                           , ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

            Dim inS As New SlidingSurface
            Dim XlimSearch As Double  'maximum influence line
            inS = SetInflunceZoneAsSlidingSurface(MyN, ST, Winst, DR_SIDE, DS, XlimSearch, P3)
            CalculateLineLoadFull(S, MyN, DR_SIDE, ST, MyW, DS, tempUserCode, SoilCaseIndx, UseStandardFactorB, StandardFactor, LF, inS, P3)
        End Sub

        Public Shared Sub CalculateLineLoadFull(ByRef S As LineLoad, ByRef MyN As Integer _
                                           , ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults _
                                           , ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCaseIndx As Integer _
                                           , ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef LF As Double, ByRef inS As SlidingSurface _
                                           , ByRef P3 As Project3D_Deep)

            If S.IsOnWall Then Exit Sub

            Dim i As Integer
            i = ST.SurfaceL.GetUpperBound(0)
            Dim D_Left_limit As Double = ST.SurfaceL(i).X
            If DR_SIDE > 0 Then
                D_Left_limit = ST.SurfaceR(0).X
            End If

            Dim LineLoad As Double

            'CALCULATE LINLOAD
            '----
            Dim myCopySLs As New SlidingSurface
            ' The line load is applied to a copy of the zone and its slices, and the total is read
            ' back from the copy.
            Call inS.Copy(inS, myCopySLs)
            Call inS.CopySlices(inS, myCopySLs)
            Call myCopySLs.Qy_LineLoad(MyN, S, DS, inS, LF, P3)
            LineLoad = myCopySLs.GetTotalQyLoad
            '----

            If LineLoad = 0 Then Exit Sub
            Dim X_ELL As Double = S.X
            Dim Y_ELL As Double = S.Z(MyN)
            Dim X_FROM_WALL As Double = Math.Abs(D_Left_limit - X_ELL)
            ' Every line load is spread with type 1, the parallel continuous-footing coefficients.
            SetWMATAsurcharge(MyN, LineLoad, DR_SIDE, ST, MyW, 1, Y_ELL, X_FROM_WALL)
        End Sub


        ''' <summary>
        ''' Measures the part of a footing's load that falls inside the zone, between y3Dmin and
        ''' y3Dmax and scaled by LF. It is then spread as a point load, with the footing spread
        ''' along the wall.
        ''' </summary>
        Public Shared Sub CalculateFootingLoad(ByRef F As Footing, ByRef MyN As Integer _
                                       , ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults _
                                       , ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCaseIndx As Integer _
                                       , ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef LF As Double, ByRef y3Dmin As Double, ByRef y3Dmax As Double _
                                       , ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

            Dim inS As New SlidingSurface
            Dim XlimSearch As Double  'maximum influence line
            inS = SetInflunceZoneAsSlidingSurface(MyN, ST, Winst, DR_SIDE, DS, XlimSearch, P3)

            Dim Q_0 As Double = LF * P_FootingWithinSlice(F, MyN, y3Dmin, y3Dmax _
                                                             , inS.Slices(0).Xs1, inS.Slices(0).Xs2 _
                                                             , DS, inS.Slices(0).Zs1, inS.Slices(0).Zs2, P3)

            If Q_0 = 0 Then Exit Sub
            Dim i As Integer
            i = ST.SurfaceL.GetUpperBound(0)
            Dim D_Left_limit As Double = ST.SurfaceL(i).X
            If DR_SIDE > 0 Then
                D_Left_limit = ST.SurfaceR(0).X
            End If

            Dim XBLeft As Double
            ' Rotated half-extents are stepped toward the wall: + for DR_SIDE = -1 and - for
            ' DR_SIDE = 1. This gives the footing edge facing the wall, so distance is measured
            ' from that edge.
            XBLeft = F.x - DR_SIDE * (F.Bx / 2 * Math.Cos(RAD(F.THETA)) + F.By / 2 * Math.Sin(RAD(F.THETA)))
            ' Footing width projected on X after rotation by THETA. Example: Bx = 2, By = 1 at 90°
            ' gives 1.
            Dim BW As Double = Math.Abs(F.Bx * Math.Cos(RAD(F.THETA))) + Math.Abs(F.By * Math.Sin(RAD(F.THETA)))

            Dim LOAD_ELEV As Double = F.z(MyN)
            Dim X_FROM_WALL As Double = Math.Abs(D_Left_limit - XBLeft)

            ' The projected width and F.y drive the footing ramp in SetWMATAsurcharge.
            Call WMATA_METHODS.SetWMATAsurcharge(MyN, Q_0, DR_SIDE, ST, MyW, WMATA_METHODS.LOADTYPE_INDIVIDUAL_FOOTING_AS_POINTLOAD, LOAD_ELEV, X_FROM_WALL, BW, F.y)

        End Sub


        ''' <summary>
        ''' Builds a one-slice SlidingSurface covering the 1:1 influence zone, so the load routines
        ''' can reuse slice-based load sums. XlimSearch returns the zone's far X limit.
        ''' </summary>
        Public Shared Function SetInflunceZoneAsSlidingSurface(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DR_SIDE As Integer _
                      , ByRef DS As DesignSection, ByRef XlimSearch As Double, ByRef P3 As Project3D_Deep) As SlidingSurface
            Dim inS As New SlidingSurface
            Dim XlimMin, XlimMax As Double    'maximum influence line
            ' Argument order matters: XlimMin receives the height output and XlimMax receives the
            ' limit X, which is the value used below.
            FindMaxElevationWithinInfluenceLine(MyN, ST, MyW, DR_SIDE, DS.ProjectInfo, XlimMin, XlimMax, P3)
            inS.Slices = New SlopeSlice(0) {}
            inS.Slices(0) = New SlopeSlice(0)
            ' Same offset as OFSETX in the influence-line search, so the slice base ends where
            ' that search line started.
            Dim OFSETY As Double = 2.0#
            If DS.ProjectInfo.UnitSystem > 1 Then OFSETY = Math.Round(0.3048 * 2.0#, 2)
            ' Left side: the slice runs from the surface at the limit (Xs1) to the wall face
            ' (Xs2). Its top goes from the surface there to the ground level, and its base from
            ' the surface point down to the offset below the excavation at the wall.
            If DR_SIDE <= 0 Then
                inS.Slices(0).Xs1 = XlimMax
                inS.Slices(0).Zs1 = Y_Surface(MyN, XlimMax, ST, MyW, P3, False)
                Dim iSrf As Integer = ST.SurfaceL.GetUpperBound(0)
                inS.Slices(0).Xs2 = ST.SurfaceL(iSrf).X
                inS.Slices(0).ZT1 = inS.Slices(0).Zs1
                inS.Slices(0).ZT2 = DesignSection.GetGroundLevel(ST)
                ' This base point below the excavation makes the slice bottom follow the 1:1 line
                ' back to the wall.
                inS.Slices(0).Zs2 = DesignSection.GetExcavationLevel(ST) - OFSETY
            Else
                inS.Slices(0).Xs2 = XlimMax
                inS.Slices(0).Zs2 = Y_Surface(MyN, XlimMax, ST, MyW, P3, False)
                inS.Slices(0).ZT2 = inS.Slices(0).Zs2
                inS.Slices(0).Xs1 = ST.SurfaceR(0).X
                inS.Slices(0).ZT1 = DesignSection.GetGroundLevel(ST)
                inS.Slices(0).Zs1 = DesignSection.GetExcavationLevel(ST) - OFSETY
            End If
            ' Returned through the ByRef argument; the callers here pass it but do not read it
            ' afterwards.
            XlimSearch = XlimMax
            Return inS
        End Function
    End Class

End Module
End Namespace
