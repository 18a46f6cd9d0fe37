' Builds explicit reinforcement layer lists for T and inverted-T concrete sections. It also turns
' moments into stress ratios against left or right capacity, finds the node with the highest
' ratio, fills a wall with default properties, decides whether a wall type is designed as
' reinforced concrete and what shear steel area goes with it, and smooths a cantilever
' displacement profile near the fixity depth. The section routines read the RStop/RSbot layer
' arrays and flange/web dimensions of a ConcreteSection. They clear UserRebars and rebuild it by
' appending, so the list index of each new layer equals its counter. Every routine works on ByRef
' arguments and changes them in place.
Imports System.Numerics
Imports Clipper2Lib
Imports DeepExLink
Imports DeepExLink.DeepExLink_Utils
Imports DeepExLinkCsharp

Imports DeepExLink.JsonRead

Namespace DEEPEX2014
Partial Module MOD_Walls
    ''' <summary>
    ''' Rebuilds UserRebars for a T-section with the flange on top. Top layers come first (indices
    ''' 0..Ntop), each at Y = H - C and spanning the flange width Bf less the first top layer's
    ''' cover. Bottom layers follow at Y = C and span the web width Tw. Optional inner-flange, side
    ''' and second web layers are appended last. Example: H=24, Bf=36, RStop(0).C=3 gives a top
    ''' layer at Y=21 from X=-15 to X=15.
    ''' </summary>
    Public Sub ConcreteTsection_DetermineUserBarsFromWall(ByRef SL As MOD_ConcreteSections.ConcreteSection)
        Dim i As Integer
        Dim Ntop As Integer = SL.RStop.GetUpperBound(0)
        Dim Nbot As Integer = SL.RSbot.GetUpperBound(0)
        Dim ctr As Integer
        SL.UserRebars.Clear()
        ctr = -1
        ' Indexing UserRebars(i) right after Add holds only because the list was cleared just
        ' above, so the i-th Add lands at index i.
        For i = 0 To Ntop
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(i).c = SL.RStop(i).C
            SL.UserRebars(i).nBars = SL.RStop(i).N
            SL.UserRebars(i).R = SL.RStop(i).R
            SL.UserRebars(i).Y1 = SL.H - SL.RStop(i).C
            SL.UserRebars(i).Y2 = SL.UserRebars(i).Y1
            SL.UserRebars(i).X1 = -SL.Bf / 2 + SL.RStop(0).C
            SL.UserRebars(i).X2 = SL.Bf / 2 - SL.RStop(0).C
        Next
        ' i restarts at -1 so the first bottom pass reads RSbot(0), while ctr carries on from the
        ' slot after the last top layer.
        i = -1
        For ctr = Ntop + 1 To Nbot + Ntop + 1
            i = i + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RSbot(i).C
            SL.UserRebars(ctr).nBars = SL.RSbot(i).N
            SL.UserRebars(ctr).R = SL.RSbot(i).R
            SL.UserRebars(ctr).Y1 = SL.RSbot(i).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Tw / 2 + SL.RSbot(0).C
            SL.UserRebars(ctr).X2 = SL.Tw / 2 - SL.RSbot(0).C
        Next
        ' ctr now points at the last layer added. Each later block increments it before its Add,
        ' which keeps ctr equal to Count - 1.
        ctr = SL.UserRebars.Count - 1
        'determine the internal (shear) reinforcement
        If SL.Tsection_HasInnerFlangeReinf Then
            ctr = SL.UserRebars.Count - 1
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RStop(0).C
            SL.UserRebars(ctr).nBars = SL.Tsection_InnerFlange.nBars / 2.0#
            SL.UserRebars(ctr).R = SL.Tsection_InnerFlange.R
            ' The level is measured down from the top: H - Tf puts it at the flange underside,
            ' then the top cover is added. Example: H=24, Tf=6, C=3 gives Y=21.
            SL.UserRebars(ctr).Y1 = SL.H - SL.Tf + SL.RStop(0).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Bf / 2 + SL.RStop(0).C
            SL.UserRebars(ctr).X2 = -SL.Tw / 2
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RStop(0).C
            SL.UserRebars(ctr).nBars = SL.Tsection_InnerFlange.nBars / 2.0#
            SL.UserRebars(ctr).R = SL.Tsection_InnerFlange.R
            SL.UserRebars(ctr).Y1 = SL.H - SL.Tf + SL.RStop(0).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = SL.Bf / 2 - SL.RStop(0).C
            SL.UserRebars(ctr).X2 = SL.Tw / 2
        End If
        'determine the side (shear) reinforcement
        If SL.Tsection_DefineSideBars And SL.Tsection_RBspace > 0 Then
            Dim Hstirrup As Double = SL.H - SL.Tf
            ' Cbot starts as the cover of the deepest bottom layer.
            i = SL.RSbot.GetUpperBound(0) 'last layer
            Dim Cbot As Double = SL.RSbot(i).C
            ' With a single bottom layer and a second web layer in use, Cbot is raised to the
            ' second layer's level. That level is the first cover plus the stirrup diameter plus
            ' half of each bar diameter.
            If i = 0 Then 'this is the first layer so check 2nd layer
                If SL.Tsection_UseWeb2ndLayer Then
                    Cbot = SL.RSbot(0).C + SL.Rv.D + SL.RSbot(0).R.D / 2 + SL.Tsection_Web2ndLayer.R.D / 2
                End If
            End If
            Hstirrup = SL.H - SL.Tf
            Hstirrup = Hstirrup - (Cbot)
            ' Math.Abs keeps the count non-negative. Example: H=24, Tf=6, Cbot=3 gives
            ' Hstirrup=15; with RBspace=4, Int(3.75)=3 bars and DeltaS=5, so the line runs from
            ' Y=18 to Y=8.
            Dim nStirrup As Integer = Math.Abs(Int(Hstirrup / SL.Tsection_RBspace))
            ' When nStirrup is 0, this Double division does not throw, and DeltaS is only read
            ' inside the nStirrup > 0 block below.
            Dim DeltaS As Double = Hstirrup / nStirrup
            If nStirrup > 0 Then
                ctr = ctr + 1
                SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                SL.UserRebars(ctr).c = SL.RSbot(0).C
                SL.UserRebars(ctr).nBars = nStirrup
                SL.UserRebars(ctr).R = SL.Tsection_RBside
                SL.UserRebars(ctr).Y1 = SL.H - SL.Tf
                SL.UserRebars(ctr).Y2 = Cbot + DeltaS
                ' X1 equals X2, so the layer is a vertical line at the right web face less the
                ' bottom cover. The next layer mirrors it on the left.
                SL.UserRebars(ctr).X1 = SL.Tw / 2 - SL.RSbot(0).C
                SL.UserRebars(ctr).X2 = SL.Tw / 2 - SL.RSbot(0).C
                ctr = ctr + 1
                SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                SL.UserRebars(ctr).c = SL.RSbot(0).C
                SL.UserRebars(ctr).nBars = nStirrup
                SL.UserRebars(ctr).R = SL.Tsection_RBside
                SL.UserRebars(ctr).Y1 = SL.H - SL.Tf
                SL.UserRebars(ctr).Y2 = Cbot + DeltaS
                SL.UserRebars(ctr).X1 = -SL.Tw / 2 + SL.RSbot(0).C
                SL.UserRebars(ctr).X2 = -SL.Tw / 2 + SL.RSbot(0).C
            End If
        End If
        'handle second layer reinforcement (on the WEB)
        If SL.Tsection_UseWeb2ndLayer And Nbot = 0 Then
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            ' The depth adds the layer's own c, the first layer's cover, half its bar diameter,
            ' the stirrup diameter and half the second layer's bar diameter. Y1 then takes this
            ' depth directly as a height above the bottom.
            SL.UserRebars(ctr).c = SL.Tsection_Web2ndLayer.c + SL.RSbot(0).C + SL.RSbot(0).R.D / 2 + SL.Rv.D + SL.Tsection_Web2ndLayer.R.D / 2
            SL.UserRebars(ctr).nBars = SL.Tsection_Web2ndLayer.nBars
            SL.UserRebars(ctr).R = SL.Tsection_Web2ndLayer.R
            SL.UserRebars(ctr).Y1 = SL.UserRebars(ctr).c
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Tw / 2 + SL.RSbot(0).C
            SL.UserRebars(ctr).X2 = SL.Tw / 2 - SL.RSbot(0).C
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the T-section routine for a flange at the bottom. Top layers span the web width
    ''' Tw, and bottom layers span the flange width Bf. Inner flange bars sit near the flange top at
    ''' Tf - RSbot(0).C, and side bars start at the flange top Y = Tf.
    ''' </summary>
    Public Sub ConcreteInvertedTsection_DetermineUserBarsFromWall(ByRef SL As MOD_ConcreteSections.ConcreteSection)
        Dim i As Integer
        Dim Ntop As Integer = SL.RStop.GetUpperBound(0)
        Dim Nbot As Integer = SL.RSbot.GetUpperBound(0)
        Dim ctr As Integer
        SL.UserRebars.Clear()
        ctr = -1
        For i = 0 To Ntop
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(i).c = SL.RStop(i).C
            SL.UserRebars(i).nBars = SL.RStop(i).N
            SL.UserRebars(i).R = SL.RStop(i).R
            SL.UserRebars(i).Y1 = SL.H - SL.RStop(i).C
            SL.UserRebars(i).Y2 = SL.UserRebars(i).Y1
            ' The top layers use the web width here, because the web is on top in this shape.
            SL.UserRebars(i).X1 = -SL.Tw / 2 + SL.RStop(0).C
            SL.UserRebars(i).X2 = SL.Tw / 2 - SL.RStop(0).C
        Next
        i = -1
        For ctr = Ntop + 1 To Nbot + Ntop + 1
            i = i + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RSbot(i).C
            SL.UserRebars(ctr).nBars = SL.RSbot(i).N
            SL.UserRebars(ctr).R = SL.RSbot(i).R
            SL.UserRebars(ctr).Y1 = SL.RSbot(i).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Bf / 2 + SL.RSbot(0).C
            SL.UserRebars(ctr).X2 = SL.Bf / 2 - SL.RSbot(0).C
        Next
        ' ctr is aligned with Count - 1 here, so this inner flange block increments it without
        ' reading Count again.
        ctr = SL.UserRebars.Count - 1
        'determine the internal (shear) reinforcement
        If SL.Tsection_HasInnerFlangeReinf Then
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RStop(0).C
            SL.UserRebars(ctr).nBars = SL.Tsection_InnerFlange.nBars / 2.0#
            SL.UserRebars(ctr).R = SL.Tsection_InnerFlange.R
            ' The level is measured up from the bottom. Example: Tf=6 and bottom cover 3 give Y=3.
            SL.UserRebars(ctr).Y1 = SL.Tf - SL.RSbot(0).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Bf / 2 + SL.RSbot(0).C
            SL.UserRebars(ctr).X2 = -SL.Tw / 2
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            SL.UserRebars(ctr).c = SL.RStop(0).C
            SL.UserRebars(ctr).nBars = SL.Tsection_InnerFlange.nBars / 2.0#
            SL.UserRebars(ctr).R = SL.Tsection_InnerFlange.R
            SL.UserRebars(ctr).Y1 = SL.Tf - SL.RSbot(0).C
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = SL.Bf / 2 - SL.RSbot(0).C
            SL.UserRebars(ctr).X2 = SL.Tw / 2
        End If
        'determine the side (shear) reinforcement
        If SL.Tsection_DefineSideBars And SL.Tsection_RBspace > 0 Then
            Dim Hstirrup As Double = SL.H - SL.Tf
            ' Ctop is the elevation of the deepest top layer, measured from the bottom as H - C.
            i = SL.RStop.GetUpperBound(0) 'last layer
            Dim Ctop As Double = SL.H - SL.RStop(i).C
            If i = 0 Then 'this is the first layer so check 2nd layer
                If SL.Tsection_UseWeb2ndLayer Then
                    ' With a single top layer and a second web layer in use, Ctop moves down by
                    ' the stirrup diameter and half of each bar diameter.
                    Ctop = SL.H - SL.RStop(0).C - SL.Rv.D - SL.RStop(0).R.D / 2 - SL.Tsection_Web2ndLayer.R.D / 2
                End If
            End If
            Hstirrup = SL.H - SL.Tf
            Hstirrup = Hstirrup - (Ctop)
            ' The count is the absolute integer part of Hstirrup / RBspace. Hstirrup here is H -
            ' Tf minus the elevation Ctop.
            Dim nStirrup As Integer = Math.Abs(Int(Hstirrup / SL.Tsection_RBspace))
            Dim DeltaS As Double = Hstirrup / nStirrup
            If nStirrup > 0 Then
                ctr = ctr + 1
                SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                SL.UserRebars(ctr).c = SL.RSbot(0).C
                SL.UserRebars(ctr).nBars = nStirrup
                SL.UserRebars(ctr).R = SL.Tsection_RBside
                SL.UserRebars(ctr).Y1 = SL.Tf
                SL.UserRebars(ctr).Y2 = Ctop + DeltaS
                SL.UserRebars(ctr).X1 = SL.Tw / 2 - SL.RStop(0).C
                SL.UserRebars(ctr).X2 = SL.Tw / 2 - SL.RStop(0).C
                ctr = ctr + 1
                SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                SL.UserRebars(ctr).c = SL.RSbot(0).C
                SL.UserRebars(ctr).nBars = nStirrup
                SL.UserRebars(ctr).R = SL.Tsection_RBside
                SL.UserRebars(ctr).Y1 = SL.Tf
                SL.UserRebars(ctr).Y2 = Ctop + DeltaS
                SL.UserRebars(ctr).X1 = -SL.Tw / 2 + SL.RStop(0).C
                SL.UserRebars(ctr).X2 = -SL.Tw / 2 + SL.RStop(0).C
            End If
        End If
        'handle second layer reinforcement (on the WEB)
        If SL.Tsection_UseWeb2ndLayer And Ntop = 0 Then
            ctr = ctr + 1
            SL.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
            ' This depth is the first top cover plus half its bar, the stirrup diameter and half
            ' the second layer's bar.
            SL.UserRebars(ctr).c = SL.RStop(0).C + SL.RStop(0).R.D / 2 + SL.Rv.D + SL.Tsection_Web2ndLayer.R.D / 2
            SL.UserRebars(ctr).nBars = SL.Tsection_Web2ndLayer.nBars
            SL.UserRebars(ctr).R = SL.Tsection_Web2ndLayer.R
            SL.UserRebars(ctr).Y1 = SL.H - SL.UserRebars(ctr).c
            SL.UserRebars(ctr).Y2 = SL.UserRebars(ctr).Y1
            SL.UserRebars(ctr).X1 = -SL.Tw / 2 + SL.RStop(0).C
            SL.UserRebars(ctr).X2 = SL.Tw / 2 - SL.RStop(0).C
        End If
    End Sub
    ''' <summary>
    ''' Returns FS times the ratio of |M| to the capacity on the side of the moment's sign. McapL is
    ''' used for M &gt;= 0 and McapR for negative M. A capacity of zero or less returns 100 instead
    ''' of dividing. Example: M=-50, McapR=200, FS=1.5 gives 0.375.
    ''' </summary>
    Public Function WALL_STR_CHECK(ByRef M As Double, ByRef McapL As Double, ByRef McapR As Double, ByRef FS As Double) As Double
        Dim mret As Double
        Dim Mtemp As Double
        If M >= 0 Then
            Mtemp = McapL
        Else
            Mtemp = McapR
        End If
        If Mtemp > 0 Then
            mret = FS * Math.Abs(M / Mtemp)
        Else
            mret = 100
        End If
        Return mret
    End Function
    ''' <summary>
    ''' Computes the same ratio as the shorter overload and also writes report entries to MyXML.
    ''' Rounding to MyI.RoundM and to 3 decimals applies only to the reported values; the returned
    ''' ratio stays unrounded.
    ''' </summary>
    Public Function WALL_STR_CHECK(ByRef M As Double, ByRef McapL As Double, ByRef McapR As Double, ByRef FS As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
        Dim mret As Double
        Dim Mtemp As Double
        If M >= 0 Then
            Mtemp = McapL
        Else
            Mtemp = McapR
        End If
        If Mtemp > 0 Then
            mret = FS * Math.Abs(M / Mtemp)
            If M >= 0 Then
                MyXML.Add_SimpleEqual("M", "left", Math.Round(M, MyI.RoundM), MyI.UnitM)
                MyXML.Add_FractionTwoByOne("RAT", "M", "FS", "STR", "", "M", "left", "", "M", "CAP.ULT.L", "", Math.Round(mret, 3), " stress check")
            Else
                MyXML.Add_SimpleEqual("M", "right", Math.Round(M, MyI.RoundM), MyI.UnitM)
                MyXML.Add_FractionTwoByOne("RAT", "M", "FS", "STR", "", "M", "right", "", "M", "CAP.ULT.R", "", Math.Round(mret, 3), " stress check")
            End If
        Else
            mret = 100
            ' The zero-capacity case writes its own note, so the report shows why the ratio is
            ' 100.
            MyXML.Add_SimpleEqual("RAT", "M", "100", " set to this value because section has zero capacity")
        End If
        Return mret
    End Function
    ''' <summary>
    ''' Returns the node index with the largest StressCheck or StressCheckM value in column MyN,
    ''' skipping nodes flagged DoNotUseBaseWall. Mys starts at 0 and comparisons are strict. So ties
    ''' keep the earlier node, and 0 is returned when no value exceeds 0, even if node 0 is flagged.
    ''' </summary>
    Public Function GetCriticalSTR_MomentPoint(ByRef W As MOD_WallResults.WallResults, ByRef MyN As Integer) As Integer
        Dim i As Integer
        Dim CriticalPoint As Integer = 0
        Dim Mys As Double
        For i = 0 To W.RES.EL.GetUpperBound(0)
            If W.RES.DoNotUseBaseWall(i, MyN) Then 'this node has been marked as not to use
                Continue For
            End If
            If W.RES.StressCheck(i, MyN) > Mys Then
                CriticalPoint = i
                Mys = W.RES.StressCheck(i, MyN)
            End If
            If W.RES.StressCheckM(i, MyN) > Mys Then
                CriticalPoint = i
                Mys = W.RES.StressCheckM(i, MyN)
            End If
        Next
        Return CriticalPoint
    End Function
    ''' <summary>
    ''' Fills MyW with a default wall, creating it if it is Nothing. Lengths scale by UL and section
    ''' dimensions by UDx. Both are ratios of unit set 0 to unit set UnitSystem - 1, applied only
    ''' when UnitSystem &gt;= 2, and are 1 otherwise. Material properties come from the first
    ''' concrete, rebar and steel entries of P3.
    ''' </summary>
    Public Sub SetUpDefaultWall(ByRef MyW As Wall, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal nST As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim UL, UDx As Double
        UL = 1.0#
        UDx = 1.0#
        If MyW Is Nothing Then
            MyW = New Wall
        End If
        MyW.W = 1.0#
        If MyI.UnitSystem >= 2 Then 'english - need to convert
            ' Example: if unit set 0 had L=1 and the selected set had L=0.3048, UL would be about
            ' 3.28, so Lb becomes Math.Round(3 * 3.28, 1) = 9.8.
            UL = MOD_UnitConversions.UnitConvert(0).L / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).L
            UDx = MOD_UnitConversions.UnitConvert(0).Dx / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).Dx
            MyW.W = 0.5
        End If
        MyW.Name = "Wall 1"
        MyW.WallType = 1
        MyW.WallTypeClassIndex = 7
        MyW.S = 1.0#
        MyW.Sact = 1.0#
        MyW.Spass = 1.0#
        MyW.Swater = 1.0#
        MyW.UsePileOffset = False
        MyW.PileOffset = 0.0#
        MyW.PileOffsetStiffnessFactor = 0.0#
        MyW.PileOffsetRigidBehavior = False
        MyW.Secant_NemptyPiles = 1
        MyW.Econc = P3.Concrete(0).E
        MyW.Fc = P3.Concrete(0).Fc
        MyW.FcTP = P3.Concrete(0).FcTP
        MyW.FyRebar = P3.RebarSteel(0).Ft(0)
        MyW.FySteel = P3.Steel(0).Ft(0)
        MyW.Esteel = P3.Steel(0).E
        MyW.Beam.A = 1.0#
        MyW.Beam.bf = MyI.ConvLD
        MyW.Beam.D = 12.0# * UDx
        MyW.Beam.DES = "CUSTOM"
        MyW.Beam.Ixx = 1.0#
        MyW.Beam.Iyy = 1.0#
        MyW.Beam.k = 2.0#
        MyW.Beam.Sxx = 1.0#
        MyW.Beam.Syy = 1.0#
        MyW.Beam.T = 10.0#
        MyW.Beam.tf = 1.0#
        MyW.Beam.tw = 1.0#
        MyW.Beam.Type = 0
        MyW.Beam.IsComposite = False
        MyW.Beam.IsCustom = False
        MyW.Beam.IsFlat = False
        MyW.Beam.E = MyW.Esteel
        MyW.Beam.Fy = MyW.FySteel
        MyW.LxUnbraced_Subgrade = 5.0#
        MyW.Lb = Math.Round(3.0# * UL, 1)
        MyW.Sheet.A = Math.Round(10.0 * (UDx ^ 2), 1)
        MyW.Sheet.b = Math.Round(24.0# * UDx, 2)
        MyW.Sheet.Country = "USA"
        MyW.Sheet.Designation = "CUSTOM"
        MyW.Sheet.h = Math.Round(24.0# * UDx, 2)
        MyW.Sheet.HotRolled = "HR"
        MyW.Sheet.Interlock = " "
        MyW.Sheet.Ixx = 100.0#
        MyW.Sheet.Manufacturer = " "
        MyW.Sheet.Shape = "Z"
        MyW.Sheet.Sxx = 50.0#
        MyW.Sheet.Sxx = 50.0#
        MyW.Sheet.Tf = Math.Round(0.5 * UDx, 2)
        MyW.Sheet.Tw = Math.Round(0.5 * UDx, 2)
        MyW.Sheet.W = 1.0#
        MyW.Sheet.Alpha = 45
        ' ReDim leaves exactly one diaphragm section, discarding any earlier ones, and a new
        ' section is created in slot 0.
        ReDim MyW.Diaphragm(0)
        MyW.Diaphragm(0) = New MOD_ConcreteSections.ConcreteSection(0)
        ' The layer reset runs before the RSbot(0) and RStop(0) fields below are filled, so those
        ' writes must stay after it.
        MOD_Slabs.SlabResetReinforcementLayers(MyW.Diaphragm(0), 0, 0)
        MyW.Diaphragm(0).nLtop = 0
        MyW.Diaphragm(0).nLbot = 0
        MyW.Diaphragm(0).UseMultipleLayers = False
        MyW.UnreinforcedConcMatIndex = -1
        MyW.UseMultipleSlabs = False
        ReDim MyW.Lslabsection(0)
        MyW.Lslabsection(0) = 20.0#
        MyW.Diaphragm(0).H = Math.Round(24.0# * UDx, 2)
        MyW.Diaphragm(0).Bf = MyI.ConvLD
        ' A is taken from H and Bf, which are set on the lines just above, so this order must be
        ' kept.
        MyW.Diaphragm(0).A = Math.Round(MyW.Diaphragm(0).H * MyW.Diaphragm(0).Bf, 2)
        MyW.Diaphragm(0).RSbot(0).Ast = 1.0#
        MyW.Diaphragm(0).RStop(0).Ast = 1.0#
        MyW.Diaphragm(0).Tw = MyI.ConvLD
        MyW.Diaphragm(0).RSbot(0).C = Math.Round(3.0# * UDx, 2)
        MyW.Diaphragm(0).RStop(0).C = Math.Round(3.0# * UDx, 2)
        MyW.Diaphragm(0).E = P3.Concrete(0).E
        MyW.Diaphragm(0).Fall = 0.0#
        MyW.Diaphragm(0).Fc = P3.Concrete(0).Fc
        MyW.Diaphragm(0).Fmax = 0.0#
        MyW.Diaphragm(0).Fy = P3.RebarSteel(0).Ft(0)
        MyW.Diaphragm(0).Type = 0
        ' Ixx uses the rectangle formula on the Bf and H already set, rounded to a whole number.
        MyW.Diaphragm(0).Ixx = Math.Round(I_rect(MyW.Diaphragm(0).Bf, MyW.Diaphragm(0).H), 0)
        MyW.Diaphragm(0).Iyy = Math.Round(I_rect(24.0#, 12.0#), 0)
        MyW.Diaphragm(0).Mmax = 0
        MyW.Diaphragm(0).Name = "CUSTOM"
        MyW.Diaphragm(0).RSbot(0).N = 2
        MyW.Diaphragm(0).RStop(0).N = 2
        MyW.Diaphragm(0).RSbot(0).R = MOD_Concrete.Rebars(6)
        MyW.Diaphragm(0).RStop(0).R = MOD_Concrete.Rebars(6)
        MyW.Diaphragm(0).Section = "CUSTOM"
        MyW.Diaphragm(0).Tf = Math.Round(24.0# * UDx, 1)
        MyW.Diaphragm(0).Tw = 0
        MyW.Diaphragm(0).W = 0.3
        MyW.gConc = P3.Concrete(0).g
        MyW.gSteel = P3.Steel(0).g
        MyW.FcTP = P3.Concrete(0).FcTP
        MyW.UseReinforcement = False
        MyW.UsePlainConcrete = False
        MyW.LagPositionUser = 0.0#
        MyW.LagIndex_Conc = 0
        MyW.LagIndex_Timber = 0
        MyW.LagType = 0
        MyW.LagPosition = 0
        MyW.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
        MyW.MyBoxSheet = New MOD_BoxSheetPiles.BoxSheetPile
    End Sub
    ''' <summary>
    ''' Reports whether the wall type is designed as reinforced concrete, and sets IsRect and Ashear
    ''' through ByRef. Types 0, 2 and 3 qualify only when UseReinforcement is on and
    ''' UsePlainConcrete is off, and they give IsRect False. Type 4 always qualifies with IsRect
    ''' True. Types 1, 5 and any other value return False with IsRect True and Ashear 0.
    ''' </summary>
    Public Function WallUsesRConcrete(ByRef MyW As Wall, ByRef IsRect As Boolean, ByRef Ashear As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
        WallUsesRConcrete = False
        IsRect = True
        Ashear = 0.0#
        Select Case MyW.WallType
            Case 0 'conc solider pile, uses rectangular concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        ' Two stirrup legs per spacing: 2 * Rv.Ast / (Sv * ConvDX). Example:
                        ' Ast=0.31, Sv=6, ConvDX=1 gives about 0.103. Any exception, such as a
                        ' missing Diaphragm(0), leaves Ashear at 0. A zero Sv yields Infinity or
                        ' NaN rather than an exception.
                        Ashear = 2.0# * MyW.Diaphragm(0).Rv.Ast / (MyW.Diaphragm(0).Sv * MyI.ConvDX) 'cm
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 1 'soldier pile and lagging
                WallUsesRConcrete = False
            Case 2 'Reinforced concrete secant wall, uses rect concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        Ashear = 2.0# * MyW.Diaphragm(0).Rv.Ast / (MyW.Diaphragm(0).Sv * MyI.ConvDX) 'cm
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 3 'tangent wall. uses rectengular concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        Ashear = 2.0# * MyW.Diaphragm(0).Rv.Ast / (MyW.Diaphragm(0).Sv * MyI.ConvDX)
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 4 ' Unreinforced secant wall. usually does not have reinforcing steel, if it does calculate Ashear
                WallUsesRConcrete = True
                IsRect = True 'input is anunreinforced concrete rect
                Try
                    ' The per-spacing stirrup area is scaled by Bf / Sh. Example: Bf=36, Sh=12,
                    ' Ast=0.31, Sv=6, ConvDX=1 gives 3 * 0.0517, about 0.155.
                    Ashear = (MyW.Diaphragm(0).Bf / MyW.Diaphragm(0).Sh) * (MyW.Diaphragm(0).Rv.Ast / (MyW.Diaphragm(0).Sv * MyI.ConvDX)) 'cm^2/m
                Catch ex As Exception
                    Ashear = 0
                End Try
            Case 5 'sheet piling
                WallUsesRConcrete = False
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' Same decision as the overload above, but reads the diaphragm section at index iSLB. Only the
    ''' Ashear lines index Diaphragm, so an out-of-range iSLB is caught there and gives Ashear 0,
    ''' while the returned flag is unaffected.
    ''' </summary>
    Public Function WallUsesRConcrete(ByRef MyW As Wall, ByRef IsRect As Boolean, ByRef Ashear As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef iSLB As Integer) As Boolean
        WallUsesRConcrete = False
        IsRect = True
        Ashear = 0.0#
        Select Case MyW.WallType
            Case 0 'conc solider pile, uses rectangular concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        Ashear = 2.0# * MyW.Diaphragm(iSLB).Rv.Ast / (MyW.Diaphragm(iSLB).Sv * MyI.ConvDX) 'cm
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 1 'soldier pile and lagging
                WallUsesRConcrete = False
            Case 2 'Reinforced concrete secant wall, uses rect concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        Ashear = 2.0# * MyW.Diaphragm(iSLB).Rv.Ast / (MyW.Diaphragm(iSLB).Sv * MyI.ConvDX) 'cm
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 3 'tangent wall. uses rectengular concrete
                If MyW.UseReinforcement And (Not MyW.UsePlainConcrete) Then
                    WallUsesRConcrete = True
                    IsRect = False 'input is a soldier pile output is Tsection
                    Try
                        Ashear = 2.0# * MyW.Diaphragm(iSLB).Rv.Ast / (MyW.Diaphragm(iSLB).Sv * MyI.ConvDX)
                    Catch ex As Exception
                        Ashear = 0
                    End Try
                End If
            Case 4 ' Unreinforced secant wall. usually does not have reinforcing steel, if it does calculate Ashear
                WallUsesRConcrete = True
                IsRect = True 'input is anunreinforced concrete rect
                Try
                    Ashear = (MyW.Diaphragm(iSLB).Bf / MyW.Diaphragm(iSLB).Sh) * (MyW.Diaphragm(iSLB).Rv.Ast / (MyW.Diaphragm(iSLB).Sv * MyI.ConvDX)) 'cm^2/m
                Catch ex As Exception
                    Ashear = 0
                End Try

            Case 5 'sheet piling
                WallUsesRConcrete = False
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' Finds the toe and fixity elevations for stage column MyN and realigns the dx profile between
    ''' them. The fixity level lies DoFixDepthPercent of ReqToe above the toe. The segment from the
    ''' midpoint to the toe is then negated and written back to MyW.dx.
    ''' </summary>
    Public Sub CALTRANS_AdjustCantileverWallDisplacements(ByRef MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallResults.WallResults, ByRef DR_Side As Integer, ByRef MyN As Integer)
        'Fixes the Discontinuity in the dx values occuring at the point of fixity
        'DR_Side = 1 for right -1 for left
        Dim i As Integer
        Dim EL_Toe As Double
        Dim EL_Fix As Double
        Dim iEL_Toe As Integer
        Dim iExc As Integer
        Dim iExcEl As Double
        Dim iFix2 As Integer
        Dim iFix As Integer
        Dim DoCantFixINCREMENT As Double
        Dim ELtemp As Double

        ' iExc is the node index of the excavation level for this column, and its elevation is the
        ' reference for the toe.
        iExc = MyW.RES.iExc(MyN)
        iExcEl = MyW.RES.EL(iExc)       'excavation depth
        EL_Toe = MyW.RES.EL(iExc) - MyST.ReqToe
        iEL_Toe = Find_iAtEL(MyW, EL_Toe)
        ' A negative index means no node was found at the toe elevation, and the profile is left
        ' unchanged.
        If iEL_Toe < 0 Then Exit Sub
        ' Example: excavation EL 100, ReqToe 20, DoFixDepthPercent 70 give toe EL 80, an increment
        ' of 6, fixity EL 86, and a midpoint at EL 83.
        DoCantFixINCREMENT = MyST.ReqToe * (100.0# - MyST.CALTRANS_Settings.DoFixDepthPercent) / 100.0#
        EL_Fix = EL_Toe + DoCantFixINCREMENT
        iFix = Find_iAtEL(MyW, EL_Fix) 'discontinuity
        ELtemp = (EL_Fix + EL_Toe) / 2
        iFix2 = Find_iAtEL(MyW, ELtemp)

        Dim myQa As Double
        Dim dxProfile() As Double
        Dim i2 As Integer
        ' dxProfile holds a working copy of column MyN, so the realignments act on the copy before
        ' it is written back in one pass.
        ReDim dxProfile(MyW.RES.EL.GetUpperBound(0))
        For i = 0 To MyW.RES.EL.GetUpperBound(0)
            dxProfile(i) = MyW.dx(i, MyN)
        Next 'i
        ' The midpoint value is saved before the first realignment and put back after it. The
        ' second realignment, from toe to midpoint, then starts from the original midpoint value.
        myQa = dxProfile(iFix2)
        Call Reallign_DX(MyN, MyW, iFix2, iFix, dxProfile, 0, 0, False, True, False)
        dxProfile(iFix2) = myQa
        Call Reallign_DX(MyN, MyW, iEL_Toe, iFix2, dxProfile, 0, 0, False, False, False)
        ' The sign flip covers the midpoint through the toe. If iFix2 is greater than iEL_Toe, the
        ' loop body does not run.
        For i2 = iFix2 To iEL_Toe
            dxProfile(i2) = -1.0# * dxProfile(i2)
        Next
        For i = 0 To MyW.RES.EL.GetUpperBound(0)
            MyW.dx(i, MyN) = dxProfile(i)
        Next 'i

    End Sub
End Module
End Namespace
