Imports DEEPSOIL.ProjViewDialog
Imports DEEPEX2014.DEEPEX_Annex

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Public Class DeepCommandCenters

#Region "ADD new elements"

#Region "'Add NEW Special Supports (Raker-Pile) "

#Region "'Add NEW Shoring Raker"

        ''' <summary>
        ''' Builds a shoring raker at the given level with a default length and angle, then leaves
        ''' the remaining setup to AddNewRaker. Wndx turns -1 into 0 for the wall index passed on,
        ''' while the X lookup below still switches on the raw Windex.
        ''' </summary>
        Public Sub AddRaker(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef MyN As Integer, ByRef Windex As Integer, ByRef VAL As Double, Optional ByVal IsDepth As Boolean = False, Optional ByVal LaunchForm As Boolean = False)
            Dim X1 As Double
            Dim WaleElevation As Double
            Dim Y1 As Double
            Dim X2 As Double
            Dim Y2 As Double
            Dim Ang As Double
            Dim LL As Double

            WaleElevation = Me.SetSupportElevation(VAL, DS, Windex, MyN, IsDepth)


            Dim Wndx As Integer = Math.Max(Windex, 0)
            ' 150 is mirrored to 180 - 150 = 30 when the driving side is positive.
            Ang = 150   ' default angle

            Dim MyWall As Integer = -1
            Dim DrSide As Integer = MOD_DeepCalculator.DrivingSideBasic(DS, Windex, MyN)
            If DrSide > 0 Then
                Ang = 180 - Ang
            End If

            ' The default length is 50, or 18 when UnitSystem > 1, then two thirds of it rounded
            ' to a whole number: 50 gives 33 and 18 gives 12.
            LL = 50
            If DS.ProjectInfo.UnitSystem > 1 Then LL = 18
            LL = Math.Round(LL * 2 / 3, 0)

            ' support elevation
            X1 = Nothing
            ' X1 starts at 0. DrSide = 1 uses the wall X and -1 uses the first surface point; any
            ' other driving side, or a Windex outside 0 and 1, keeps 0.
            Y1 = WaleElevation

            Select Case Windex
                Case 0
                    If DrSide <> -1 Then
                        If DrSide = 1 Then
                            X1 = DS.Staging(0).MyWall.X
                        End If
                    Else
                        X1 = DS.Staging(0).S(0).SurfaceR(0).X
                    End If
                Case 1
                    If DrSide <> -1 Then
                        If DrSide = 1 Then
                            X1 = DS.Staging(1).MyWall.X
                        End If
                    Else
                        X1 = DS.Staging(1).S(0).SurfaceR(0).X
                    End If
            End Select

            ' new tip elevation
            X2 = X1 - LL * Math.Cos(Ang * Math.PI / 180)
            ' The tip lies LL away along Ang. With LL = 33 and Ang = 150, X2 = X1 + 28.58 and Y2 =
            ' Y1 - 16.5, from which AddNewRaker recovers 150.
            Y2 = Y1 - LL * Math.Sin(Ang * Math.PI / 180)

            ' Add new support (first create then define the required properties)
            Me.AddNewRaker(P3, DS.Supports, X1, Y1, X2, Y2, LL, P3.Struts(0), DS_Index, Wndx, MyN, DS)

            ' DS.Supports.Count - 1 is the new raker because AddNewRaker appends to DS.Supports
            ' last.
            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, MyN, DS_Index, False)
            End If

        End Sub

        Public Sub AddNewRakerWithForm(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
                                ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
                                ByVal Lfix As Double, ByVal MyT As MOD_Struts.Strut, ByVal DS_Index As Integer, _
                                ByVal MyWallIndex As Integer, ByRef StageCur As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                Optional ByVal HeelIndex As Integer = -1, Optional LaunchForm As Boolean = False)

            ' The form opens on DS.Supports.Count - 1, which is the new raker only when MySPR is
            ' DS.Supports. ExamineAllLinks runs only when the form is launched.
            AddNewRaker(P3, MySPR, MyX1, MyY1, MyX2, MyY2, Lfix, MyT, DS_Index, MyWallIndex, StageCur, DS, HeelIndex)

            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, StageCur, DS_Index, False)

                ' Update each time a member is added
                Call ExamineAllLinks(DS_Index, P3.DesignSections)
            End If

        End Sub

        ''' <summary>
        ''' Appends a Type 2 raker to MySPR with load factor 0.6 and BetaTemp 0.7. It is active from
        ''' StageCur through all stages. HeelIndex &gt;= 0 links it to that heel block.
        ''' </summary>
        Public Sub AddNewRaker(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
                                ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
                                ByVal Lfix As Double, ByVal MyT As MOD_Struts.Strut, ByVal nSectionCur As Integer, _
                                ByVal MyWallIndex As Integer, ByRef StageCur As Integer, _
                                ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal HeelIndex As Integer = -1)
            Dim j As Integer
            Dim i As Integer
            ' new support added at the end of the list
            Dim Nstages As Integer = P3.DesignSections(nSectionCur).GetNumberOfStages

            ' The counter is advanced before the support exists. The uniqueness check runs only
            ' once the new support is in the list and carries its tag.
            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New MOD_Supports.Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            ' This must precede the loop, which writes indices 0 through Nstages inclusive, so
            ' each per-stage array needs Nstages + 1 entries.
            Redim_Support_Nstages(MySPR(i), Nstages, MyWallIndex)   'W-M   ' Set the support load factors to 0.6 for each stage
            MySPR(i).WallIndexEnd = -1
            For j = 0 To Nstages
                MySPR(i).wL(j) = 0.6 ' set the default values for the load factors
                MySPR(i).ThermalE(j) = 0 ' set the temperature and energency loats to zero
                MySPR(i).Temperature(j) = 0
                MySPR(i).PaccidentH(j) = 0
                MySPR(i).PaccidentY(j) = 0
            Next j
            MySPR(i).BetaTemp = 0.7

            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1
            MySPR(i).Type = 2 ' Raker pile, raker pile-line,wale
            MySPR(i).Index = 0 ' this index is for pile number

            ' set the angle according to coordinates
            Dim MyAng As Double
            ' Atan alone only spans -90 to 90, so 180 is added when the tip lies past X1 in +X.
            ' For example, X1 = 0, Y1 = 0, X2 = 28.58, Y2 = -16.5 gives Atan(16.5 / -28.58) = -30,
            ' plus 180 = 150. The angle must be final before the X block below, because its cosine
            ' picks the reference point.
            MyAng = Math.Atan((MyY1 - MyY2) / (MyX1 - MyX2)) * 180 / Math.PI
            If MyX2 > MyX1 Then
                MyAng += 180
            End If
            MySPR(i).Angle = Math.Round(MyAng, 2)

            MySPR(i).Rfix = 50 ' default value


            ' Extreme angles are clamped to the -70 to 260 range after rounding to 2 decimals.
            Select Case MySPR(i).Angle
                Case Is < -70 : MySPR(i).Angle = -70
                Case Is > 260 : MySPR(i).Angle = 260
            End Select

            ' Angles above 70 up to 90 snap down to 70, and those above 90 up to 120 snap up to
            ' 120, so no raker keeps an angle between 70 and 120. For example, 85 gives 70 and 100
            ' gives 120. This runs after the rounding and the -70/260 clamp because it tests the
            ' stored value.
            If MySPR(i).Angle > 70 And MySPR(i).Angle <= 90 Then MySPR(i).Angle = 70
            If MySPR(i).Angle > 90 And MySPR(i).Angle <= 120 Then MySPR(i).Angle = 120
            If P3.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                ' The default spacing is 15 for UnitSystem 1 and 4 otherwise.
                MySPR(i).S = 15
            Else
                MySPR(i).S = 4
            End If

            Dim MyL As Double
            ' Lfree takes the full point-to-point length rounded to 2 decimals, and Lfix is 0. The
            ' default 33-unit raker gives Lfree 33.
            MyL = (((MyX1 - MyX2) ^ 2 + (MyY1 - MyY2) ^ 2) ^ 0.5)
            MySPR(i).Lfree = Math.Round(MyL, 2)
            MySPR(i).Lfix = 0
            MySPR(i).Kx = 0
            MySPR(i).IsPermanent = False ' not permanent
            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1

            ' Activate the support from current stage through all stages - Nov. 2013
            ActivateSupportForStages(MySPR(i), True, False, StageCur, Nstages, Nstages)

            ' measure distance from the wall
            If Math.Cos(MySPR(i).Angle * Math.PI / 180) > 0 Then
                ' starts from the face wall
                MySPR(i).X = P3.DesignSections(nSectionCur).MyWall(MyWallIndex).X
            Else
                ' starts from support surface anchor point
                If MyWallIndex = 0 Then
                    ' This replaces the X taken from MyX1. A positive cosine (angles within ±90)
                    ' measures from the wall face; otherwise X comes from this stage's first
                    ' surface point. A MyWallIndex other than 0 or 1 keeps MyX1.
                    MySPR(i).X = P3.DesignSections(nSectionCur).Stages(StageCur).SurfaceR(0).X ' first wall at instance (0)
                ElseIf MyWallIndex = 1 Then
                    MySPR(i).X = P3.DesignSections(nSectionCur).StagesR(StageCur).SurfaceR(0).X
                End If
            End If

            SetSupportEndFix(MySPR(i), True, True, 0, Nstages, Nstages)

            ' Somehow DS pointer was wrong? - Feb 23, 2015
            '    this was taken from other Constructors and previous call was CALL UpdateBitmapsNow    
            MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

            MySPR(i).WallIndexEnd = -1


            If HeelIndex >= 0 Then
                MySPR(i).IsConnectedToHeelBlock = True
                MySPR(i).HeelBlockConnectionIndex = HeelIndex
            Else
                MySPR(i).IsConnectedToHeelBlock = False
                MySPR(i).HeelBlockConnectionIndex = -1
            End If

        End Sub
#End Region

#Region "'Add NEW  Raker-Pile"
        '*****************************************************************************
        ' ADD new Pile Raker
        ' new support: Constructor
        '*****************************************************************************
        Public Sub AddNewRakerPileWithForm(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
                    ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
                    ByVal Lfix As Double, ByVal MyT As MOD_Struts.Strut, ByVal DS_Index As Integer, _
                    ByVal MyWallIndex As Integer, ByRef StageCur As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                    Optional ByVal HeelIndex As Integer = -1, Optional LaunchForm As Boolean = False)

            ' The form index DS.Supports.Count - 1 matches the new pile raker only when MySPR is
            ' DS.Supports.
            Call AddNewRakerPile(P3, MySPR, MyX1, MyY1, MyX2, MyY2, Lfix, MyT, DS_Index, MyWallIndex, StageCur, DS, HeelIndex)

            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, StageCur, DS_Index, False)

                ' Update each time a member is added
                Call ExamineAllLinks(DS_Index, P3.DesignSections)
            End If


        End Sub
        ' *** Cleaned io Nov 5 2018 
        Public Sub AddNewRakerPile(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
                      ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
                      ByVal Lfix As Double, ByVal MyT As MOD_Struts.Strut, ByVal nSectionCur As Integer, _
                      ByVal MyWallIndex As Integer, ByRef StageCur As Integer, _
                      ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal HeelIndex As Integer = -1)
            Dim j As Integer
            Dim i As Integer
            ' new support added at the end of the list
            Dim Nstages As Integer = P3.DesignSections(nSectionCur).GetNumberOfStages

            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New MOD_Supports.Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            Redim_Support_Nstages(MySPR(i), Nstages, MyWallIndex)   'W-M   ' Set the support load factors to 0.6 for each stage
            MySPR(i).WallIndexEnd = -1
            For j = 0 To Nstages
                MySPR(i).wL(j) = 0.6 ' set the default values for the load factors
                MySPR(i).ThermalE(j) = 0 ' set the temperature and energency loats to zero
                MySPR(i).Temperature(j) = 0
                MySPR(i).PaccidentH(j) = 0
                MySPR(i).PaccidentY(j) = 0
            Next j
            MySPR(i).BetaTemp = 0.7

            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1
            MySPR(i).Type = 7 ' Pile-Raker-Line / Raker-Pile
            MySPR(i).Index = 0 ' this index is for pile number

            ' set the angle according to coordinates
            Dim MyAng As Double
            MyAng = Math.Atan((MyY1 - MyY2) / (MyX1 - MyX2)) * 180 / Math.PI
            If MyX2 > MyX1 Then
                MyAng += 180
            End If
            MySPR(i).Angle = Math.Round(MyAng, 2)

            MySPR(i).Rfix = 50 ' default value


            Select Case MySPR(i).Angle
                Case Is < -70 : MySPR(i).Angle = -70
                Case Is > 260 : MySPR(i).Angle = 260
            End Select

            If MySPR(i).Angle > 70 And MySPR(i).Angle <= 90 Then MySPR(i).Angle = 70
            If MySPR(i).Angle > 90 And MySPR(i).Angle <= 120 Then MySPR(i).Angle = 120
            If P3.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MySPR(i).S = 15
                ' Unlike a shoring raker, Lfree here is a fixed 10 or 5 rather than the measured
                ' length.
                MySPR(i).Lfree = 10
            Else
                MySPR(i).S = 4
                MySPR(i).Lfree = 5
            End If

            Dim MyL As Double
            MyL = (((MyX1 - MyX2) ^ 2 + (MyY1 - MyY2) ^ 2) ^ 0.5)
            ' Lfree is fixed by unit system and Lfix takes the rest of the rounded length. For
            ' example, a length of 25.4 with UnitSystem 1 gives Lfree 10 and Lfix 15.4.
            MySPR(i).Lfix = Math.Round(MyL, 2) - MySPR(i).Lfree
            MySPR(i).Kx = 0
            MySPR(i).IsPermanent = False ' not permanent
            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1

            ' Activate the support from current stage through all stages - Nov. 2013
            ActivateSupportForStages(MySPR(i), True, False, StageCur, Nstages, Nstages)

            ' --- add the pile to preset settings and set properly
            Dim Ltotal As Double
            Dim Le As MOD_Lsection.Lsection
            ' Add new pile
            MySPR(i).MyPile = New MOD_Footings.FootingPile
            ' The name uses the list position, so the support at index 3 is named "P4".
            MySPR(i).MyPile.MyPile.MyPile.Name = "P" & i + 1
            MySPR(i).MyPile.MyPile.MyPile.Type = 1 ' W-PILES Initialize W-pile section
            MySPR(i).MyPile.MyPile.MyPile.isHelical = False
            MySPR(i).MyPile.MyPile.MyPile.Angle = MySPR(i).Angle
            MySPR(i).MyPile.MyPile.MyPile.X = MySPR(i).X
            MySPR(i).MyPile.MyPile.MyPile.Z = MySPR(i).Z
            MySPR(i).MyPile.MyPile.MyPile.Angle = MySPR(i).Angle
            ' Type is 4 only while the pile is built. It is set back to 7 right after
            ' ResetDetailedSection, so the support keeps 7.
            MySPR(i).Type = 4
            MySPR(i).MyPile.MyPile.MyPile.PileInstallMethod = 1
            ' Ltotal equals the rounded end-to-end length, so the single Lsection added below
            ' spans the whole pile.
            Ltotal = MySPR(i).Lfree + MySPR(i).Lfix
            Le = New MOD_Lsection.Lsection(Ltotal, 0)
            MySPR(i).MyPile.MyPile.MyPile.Lfree = MySPR(i).Lfree
            MySPR(i).MyPile.MyPile.MyPile.Lfix = MySPR(i).Lfix
            MySPR(i).MyPile.MyPile.MyPile.Li.Add(Le)
            ' This runs only after Li holds its section and Lfree and Lfix are set on the pile.
            MySPR(i).MyPile.ResetDetailedSection(P3)
            ' ---- end: pile 

            MySPR(i).Type = 7 ' SHORING RAKER AND PILE [original support type is 2 since there is not a pile]

            ' measure distance from the wall
            If Math.Cos(MySPR(i).Angle * Math.PI / 180) > 0 Then
                ' starts from the face wall
                MySPR(i).X = P3.DesignSections(nSectionCur).MyWall(MyWallIndex).X
            Else
                ' starts from support surface anchor point
                If MyWallIndex = 0 Then
                    ' X is replaced the same way as for a shoring raker: the wall face for a
                    ' positive cosine, else the stage surface point. A wall index other than 0 or
                    ' 1 keeps MyX1.
                    MySPR(i).X = P3.DesignSections(nSectionCur).Stages(StageCur).SurfaceR(0).X ' first wall at instance (0)
                ElseIf MyWallIndex = 1 Then
                    MySPR(i).X = P3.DesignSections(nSectionCur).StagesR(StageCur).SurfaceR(0).X
                End If
            End If

            SetSupportEndFix(MySPR(i), True, True, 0, Nstages, Nstages)

            ' Somehow DS pointer was wrong? - Feb 23, 2015
            '    this was taken from other Constructors and previous call was CALL UpdateBitmapsNow    
            MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

            MySPR(i).WallIndexEnd = -1
            ' Also, make sure it's not connected to the heel block
            MySPR(i).IsConnectedToHeelBlock = False
            MySPR(i).HeelBlockConnectionIndex = -1

        End Sub

#End Region

#Region "'Add New Floor Slab (concrete floor slab and ... etc. ) with CAD like supports  beam-section or ect.. "

        ' *** Cleaned up Nov 7, 2018
        Public Sub AddFloorSlab(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef MyN As Integer, ByRef Windex As Integer, ByRef val As Double, Optional ByVal IsDepth As Boolean = False, Optional ByVal LaunchForm As Boolean = False)
            Dim X1 As Double ' begin of the support
            Dim Y1 As Double
            Dim X2 As Double ' end of the support
            Dim Y2 As Double

            Dim WaleElevation As Double
            WaleElevation = Me.SetSupportElevation(val, DS, Windex, MyN, IsDepth)

            ' The Select below switches on the clamped Wndx, so Windex -1 reads the first wall.
            Dim Wndx As Integer = Math.Max(Windex, 0)

            Dim WndxEnd As Integer = -1

            Dim Ang As Double
            Ang = 180   ' default angle

            ' find driving side
            Dim DrSide As Integer = MOD_DeepCalculator.DrivingSideBasic(DS, Windex, MyN)

            Dim LL As Double ' length of the support
            LL = 50 'default value for LL 
            If DS.ProjectInfo.UnitSystem > 1 Then LL = 18
            LL = Math.Round(LL * 2 / 3, 0)



            ' measure start point of the support
            Select Case Wndx
                Case 0
                    If DrSide <> -1 Then
                        If DrSide = 1 Then
                            X1 = DS.Staging(0).MyWall.X
                        End If
                    Else
                        X1 = DS.Staging(0).S(0).SurfaceR(0).X
                    End If
                Case 1
                    If DrSide <> -1 Then
                        If DrSide = 1 Then
                            X1 = DS.Staging(1).MyWall.X
                        End If
                    Else
                        X1 = DS.Staging(1).S(0).SurfaceR(0).X
                    End If
            End Select

            If DrSide > 0 Then Ang = 0


            ' With a right wall, the slab spans from X1 to the second wall. For example, wall X 40
            ' and X1 0 give LL 40.
            If DS.UseRightWall Then
                Wndx = 0
                WndxEnd = 1
                LL = DS.Staging(1).MyWall.X - X1  ' this will be the width of the floor slab
                Ang = 180 ' active pressure
            End If

            Y1 = WaleElevation
            X2 = X1 - LL * Math.Cos(Ang * Math.PI / 180)
            Y2 = Y1 - LL * Math.Sin(Ang * Math.PI / 180)
            ' P3.Slabs(0) is the section passed in, and MyN becomes the start stage.
            AddNewFloorSlab(DS.Supports, X1, Y1, X2, Y2, LL, P3.Slabs(0), DS_Index, MyN, Wndx, WndxEnd, DS, P3)

            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, MyN, DS_Index, False)
            End If

        End Sub


        '*****************************************************************************
        ' add new FloorSLAB support
        ' new support: Constructor
        '*****************************************************************************
        ' *** Cleaned up Nov 7, 2018
        Public Sub AddNewFloorSlab(ByRef MySPR As List(Of MOD_Supports.Support), _
                                  ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
                                  ByVal Lfix As Double, ByVal MyST As MOD_ConcreteSections.ConcreteSection, _
                                  ByVal nSectionCur As Integer, ByRef StageCur As Integer, ByRef Windx As Integer, _
                                  ByRef WindxEnd As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                   ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Appends a permanent Type 3 slab support that is active from StageCur on and carries
            ' 100% of the moment to the wall.
            Dim j As Integer
            Dim i As Integer
            ' new support added at the end of the list
            Dim Nstages As Integer = P3.DesignSections(nSectionCur).GetNumberOfStages

            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New MOD_Supports.Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            ' Arrays are sized with wall index 0 whatever Windx is.
            Redim_Support_Nstages(MySPR(i), Nstages, 0)
            For j = 0 To Nstages
                MySPR(i).wL(j) = 0.6 ' set the default values for the load factors 1
                MySPR(i).ThermalE(j) = 0 ' set the temperature and energency loats to zero
                MySPR(i).PaccidentH(j) = 0    ' 4
                MySPR(i).PaccidentY(j) = 0
            Next j
            MySPR(i).BetaTemp = 0.7


            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1
            MySPR(i).Rfix = 50
            MySPR(i).Type = 3 ' pile-line, line-loads, or floorslab
            MySPR(i).Index = 0

            ' set the angle according to coordinates
            Dim MyAng As Double
            ' Only horizontal: 180 when the end lies past the start in +X, else 0. Equal X values
            ' give 0.
            If MyX1 < MyX2 Then MyAng = 180 Else MyAng = 0
            MySPR(i).Angle = MyAng
            ' if the slab angle is horizontal then do not change it
            If P3.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                ' English width is Bf / 12 to 3 decimals, so Bf 30 gives 2.5. Metric divides by
                ' ConvLD, also rounded to 3 decimals.
                MySPR(i).S = Math.Round(P3.Slabs(0).Bf / 12, 3)   ' slab width
            Else
                MySPR(i).S = Math.Round(P3.Slabs(0).Bf / P3.GeneralInfo.ConvLD, 3)  ' slab width
            End If

            ' Assign SLAB length as a Pinned-Pinned connection
            ' calculated from structural data of 3D project
            ' length will be calculated from geometrical data of DEEP

            Dim LL As Double
            ' Lfree is the horizontal distance only; the Y values never enter it.
            LL = Math.Abs((MyX1 - MyX2))
            ' insert currently the value of the slab geometrical properties
            MySPR(i).Lfree = Math.Round(LL, 2) ' length is provided from the intersection points supplied form the constructor
            MySPR(i).Lfix = 0
            MySPR(i).Kx = 0
            MySPR(i).IsPermanent = True ' permanent
            MySPR(i).MomentEffective = 100 ' 100% of the moment is going to the wall
            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1

            ' Activate the support from current stage through all stages - Nov. 2013
            ActivateSupportForStages(MySPR(i), True, False, StageCur, Nstages, Nstages)

            SetSupportEndFix(MySPR(i), True, True, 0, Nstages, Nstages)


            ' Somehow DS pointer was wrong? - Feb 23, 2015
            '    this was taken from other Constructors and previous call was CALL UpdateBitmapsNow    
            MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

        End Sub

#End Region

#Region "'Add NEW Fixity (for Pin-pin connection) "

        ' *** Cleaned up Nov 7, 2018
        Public Sub AddFixity(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef MyN As Integer, ByRef Windex As Integer, ByRef val As Double, Optional ByVal IsDepth As Boolean = False, Optional ByVal LaunchForm As Boolean = False)
            ' Places a fixity midway between the wall face and the surface point at the given
            ' level. A Windex outside 0 and 1 leaves X1 at 0. The raw Windex, not Wndx, is stored
            ' as WallIndex.
            Dim X1 As Double
            Dim Y1 As Double
            Dim WaleElevation As Double

            WaleElevation = Me.SetSupportElevation(val, DS, Windex, MyN, IsDepth)
            Dim Wndx As Integer = Math.Max(Windex, 0)

            Dim DrSide As Integer = MOD_DeepCalculator.DrivingSideBasic(DS, Windex, MyN)

            ' support elevation
            X1 = Nothing
            Y1 = WaleElevation

            Select Case Windex
                Case 0
                    ' Midpoint example: wall X 0 and surface X 12 give 6.
                    X1 = (DS.Staging(0).MyWall.X + DS.Staging(0).S(0).SurfaceR(0).X) * 0.5
                Case 1
                    X1 = (DS.Staging(1).MyWall.X + DS.Staging(1).S(0).SurfaceR(0).X) * 0.5
            End Select

            ' Add new support (first create then define the required properties)
            Me.AddNewFixity(P3, DS.Supports, X1, Y1, DS_Index, MyN, Windex, DS)

            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, MyN, DS_Index, False)
            End If

        End Sub

        '*****************************************************************************
        ' ADD new fixity for Pin-Pin Connections
        ' 
        '*****************************************************************************
        ' *** Cleaned up Nov 7, 2018
        Public Sub AddNewFixity(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
                             ByVal MyX1 As Double, ByVal MyY1 As Double, _
                             ByVal nSectionCur As Integer, ByVal MyN As Integer, ByRef MyWindex As Integer, _
                             ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' MyN is the start stage. Angle 0, S 1, and Lfree and Lfix of 10 are set regardless of
            ' unit system.
            Dim j As Integer
            Dim i As Integer

            ' new support added at the end of the list
            Dim NStg As Integer = P3.DesignSections(nSectionCur).GetNumberOfStages
            Dim stageCur As Integer = MyN

            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New MOD_Supports.Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            Redim_Support_Nstages(MySPR(i), NStg, 0)   'W-M   ' Set the support load factors to 0.6 for each stage
            For j = 0 To NStg
                MySPR(i).wL(j) = 0.6 ' set the default values for the load factors 1
                MySPR(i).ThermalE(j) = 0 ' set the temperature and energency loats to zero
            Next j

            MySPR(i).BetaTemp = 0.7


            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1

            MySPR(i).Rfix = 50 ' default value
            MySPR(i).Type = 4  'just a fixity. It doesn't add any load into the stage
            MySPR(i).Index = 0

            ' set the angle according to coordinates
            Dim MyAng As Double

            MyAng = 0 'default angle
            MySPR(i).Angle = MyAng

            MySPR(i).S = 1
            MySPR(i).Kx = 0

            Dim MyL As Double = 10 ' this is the default dimension of a fixity
            MySPR(i).Lfree = 10
            MySPR(i).Lfix = 10

            MySPR(i).IsPermanent = False ' not permanent
            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1
            ' WallIndex is set explicitly because Redim_Support_Nstages was given 0 here.
            MySPR(i).WallIndex = MyWindex
            MySPR(i).WallIndexEnd = -1


            ActivateSupportForStages(MySPR(i), True, False, stageCur, NStg, NStg)

            SetSupportEndFix(MySPR(i), True, True, 0, NStg, NStg)


            ' Somehow DS pointer was wrong? - Feb 23, 2015
            '    this was taken from other Constructors and previous call was CALL UpdateBitmapsNow    
            MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

            MySPR(i).WallIndexEnd = -1

        End Sub

#End Region

#Region "'Add NEW MSE Reinforcements "

        Public Sub AddNewMSEreinforcementOnWallWithForm(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySPR As List(Of MOD_Supports.Support), _
            ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
            ByVal Lfix As Double, ByVal MyT As MOD_Tiebacks.Tieback, ByVal nSectionCur As Integer, _
            ByRef MyWallIndex As Integer, ByRef MyWallIndexEnd As Integer, ByRef StageCur As Integer, _
            ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_index As Integer, Optional LaunchForm As Boolean = False)

            Dim typList As New List(Of String)
            typList.Add("Steel grid")
            typList.Add("Geogrid")
            typList.Add("Geotextile")
            Dim ndx As Integer = 0
            Dim frmS As New FRM_SelectFromList(typList, ndx, "")
            Dim TYP As Integer
            If frmS.val >= 0 Then
                ' The list position plus 8 is the type code: Steel grid 8, Geogrid 9, Geotextile
                ' 10. A negative result falls back to 9. The order of typList must stay aligned
                ' with these codes.
                TYP = frmS.val + 8
            Else
                TYP = 9
            End If

            AddNewMSEreinforcement(MySPR, MyX1, MyY1, MyX2, MyY2, Lfix, nSectionCur, MyWallIndex, MyWallIndexEnd, StageCur, DS, P3, TYP)

            If LaunchForm Then
                ' after defining all properties - launch the form
                Dim f As New FRM_ModSupport(DS.Supports.Count - 1, StageCur, DS_index, False)
            End If

        End Sub

        ' *** Cleaned up Nov 6, 2018 
        Public Sub AddNewMSEreinforcement(ByRef MySPR As List(Of MOD_Supports.Support), _
              ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyX2 As Double, ByVal MyY2 As Double, _
              ByVal Lfix As Double, ByVal nSectionCur As Integer, ByRef MyWallIndex As Integer, ByRef MyWallIndexEnd As Integer, _
              ByRef StageCur As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef TYP As Integer)

            ' MyX1, MyY1 are the coordinates of the connection point of the tieback on the wall (support center or end); other point will be adjusted
            ' other point is far behind away from the wall
            Dim j As Integer
            ' Appends one reinforcement layer of type TYP with Rfix 90 and spacing 1 in both unit
            ' systems. It is active from StageCur on and never connected to a heel block.
            Dim i As Integer
            ' new support added at the end of the list
            Dim Nstages As Integer = DS.GetNumberOfStages()

            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New MOD_Supports.Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            Redim_Support_Nstages(MySPR(i), Nstages, MyWallIndex)
            ' Only wL is set per stage, and it is 0 here, unlike the 0.6 used for rakers, slabs
            ' and fixities.
            For j = 0 To Nstages
                MySPR(i).wL(j) = 0 ' set the default values for the load factors
            Next j

            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1


            MySPR(i).Type = TYP
            MySPR(i).Index = 0


            ' set the angle according to coordinates
            Dim MyAng As Double
            MyAng = Math.Atan((MyY1 - MyY2) / (MyX1 - MyX2)) * 180 / Math.PI
            If MyX2 > MyX1 Then
                MyAng += 180
            End If

            ' Horizontal override: this also covers coincident points, where 0/0 makes Atan return
            ' NaN; those end up 0.
            If MyY1 = MyY2 Then
                If MyX1 < MyX2 Then MyAng = 180 Else MyAng = 0
            End If

            MySPR(i).Angle = Math.Round(MyAng, 2)
            If DS.MyInfo.UnitSystem = 1 Then  ' English units
                MySPR(i).S = (1)  'this is unit spacing (out of plane)  (12/12)=1 IN
            Else  ' metric units
                MySPR(i).S = (1) 'this is unit spacing (out of plane) is assigned 1m
            End If

            Dim MyL As Double
            MyL = (((MyX1 - MyX2) ^ 2 + (MyY1 - MyY2) ^ 2) ^ 0.5)

            ' measure length from face of the wall to the end of the support
            MySPR(i).Kx = 0    ' Tieback load dependance factor ' Feb. 11, 2015
            MySPR(i).Rfix = 90
            MySPR(i).IsPermanent = False ' not permanent

            ' copy the wall index to the support
            MySPR(i).WallIndex = MyWallIndex
            MySPR(i).WallIndexEnd = MyWallIndexEnd

            ' With no end wall, Lfree is 0.5 and Lfix is the length to 1 decimal (12.34 gives
            ' 12.3). Between two different walls, Lfix is the horizontal span and Lfree is 0. When
            ' both ends are on the same wall, neither is set here.
            If MySPR(i).WallIndexEnd < 0 Then
                MySPR(i).Lfree = 0.5  'Tieback length free
                MySPR(i).Lfix = Math.Round(MyL, 1)    'Tieback length fixed

            Else
                If Not MyWallIndex = MyWallIndexEnd Then
                    ' this line is spanning from one wall to other
                    MySPR(i).Lfix = Math.Abs(MyX2 - MyX1)
                    MySPR(i).Lfree = 0 ' assume that lfree is zero
                End If
            End If
            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1

            ' set the end stage to the B-wall with address MyBWindex=0 - First Wall
            ActivateSupportForStages(MySPR(i), True, False, StageCur, Nstages, Nstages)
            SetSupportEndFix(MySPR(i), True, True, 0, Nstages, Nstages)
            ' These rechecks run after activation and end fixity. Recheck_SupportLengths receives
            ' DS.Supports, not MySPR.
            Recheck_SupportCoord(MySPR(i), DS.Staging(0).S, DS, P3)
            Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, P3)


            ' Also, make sure they are not connected to the heel block
            MySPR(i).IsConnectedToHeelBlock = False
            MySPR(i).HeelBlockConnectionIndex = -1

        End Sub

        ' *** Cleaned up Nov 6, 2018 
        Public Sub AddNewMSEreinforcementGroup(
              ByRef MySPR As List(Of MOD_Supports.Support), ByRef BASE_EL As Double, ByRef TOP_EL As Double, ByRef STEP_Z As Double,
              ByVal MyX1 As Double, ByVal Lfix As Double, ByRef angRAD As Double,
              ByRef MyWallIndex As Integer, ByRef MyWallIndexEnd As Integer,
              ByRef StageCur As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef TYP As Integer)
            ' Stacks layers every |STEP_Z| from the lower to the higher of BASE_EL and TOP_EL.
            ' angRAD is in radians.
            Dim MyX2 As Double = MyX1 - Lfix * Math.Cos(angRAD)
            Dim MyY2 As Double

            Dim MyX As Double = MyX1
            ' Min, Max and Abs make the loop ascend whatever the sign of STEP_Z. Base 0, top 3 and
            ' step 1 give layers at 0, 1, 2 and 3.
            Dim _base As Double = Math.Min(BASE_EL, TOP_EL)
            Dim _top As Double = Math.Max(BASE_EL, TOP_EL)
            Dim MyY As Double
            Dim stepAbs As Double = Math.Abs(STEP_Z)

            For MyY = _base To _top Step stepAbs
                MyX = MyX1
                ' Each layer's end sits Lfix·Sin(angRAD) below its own elevation. For example,
                ' Lfix 10 and angRAD 0.1 give about 1.0 lower.
                MyY2 = MyY - Lfix * Math.Sin(angRAD)
                MyX2 = MyX - Lfix * Math.Cos(angRAD)

                If DS.Staging(MyWallIndex).MyWall.UseRT_Wall Then
                End If

                ' The nSectionCur argument is 0; AddNewMSEreinforcement takes the stage count
                ' and units from DS.
                Call AddNewMSEreinforcement(MySPR, MyX, MyY, MyX2, MyY2, Lfix, 0, MyWallIndex, MyWallIndexEnd, StageCur, DS, P3, TYP)
            Next MyY


        End Sub

#End Region


#End Region

#End Region

    End Class

End Module
End Namespace
