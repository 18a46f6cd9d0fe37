' Computes passive and active earth pressure coefficients for one construction stage on each side
' of a wall, and holds two display helpers for design sections. Determine_KpStage and
' Determine_KaStage each get the ground-surface slope on the left and right from
' SingleStageSurfaceAlpha and convert friction angles to radians when needed. They then build the
' wall-friction angle and the wall normal angle from any wall inclination, and compute one
' coefficient per side; Kp_Base picks the passive formula from the stage setting. When springs are
' used, each result is rescaled by the spring coefficient over the matching Rankine value.
' UpdateBitmapsNow flags sections for redraw, and ResultsAreShown reports whether any result view
' applies to a calculated stage.
Namespace DEEPEX2014
Partial Module MOD_DesignSections


    ''' <summary>
    ''' Results come back only through the ByRef outputs KpLval, KpRval, KpOKL and KpOKR. When IsRad
    ''' is False, MyFRbase is converted in place, so the caller's variable holds radians afterwards.
    ''' </summary>
    Public Sub Determine_KpStage(ByRef MyFR As Double, ByRef IsRad As Boolean, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef KpLval As Double, ByRef KpRval As Double, ByRef KpOKL As Boolean, ByRef KpOKR As Boolean, ByRef GetToHorizontalB As Boolean, ByRef KpSprings As Double, ByRef MyFRbase As Double, ByRef tempUserCode As General_SoilCode, ByRef UseSprings As Boolean)

        'this section will calculate Kp for each stage. It is called in the Stage class. Each stage will know its own Kp
        Dim Isoil As Integer
        Dim str As String
        Dim dum As String
        Dim LeftKpOKB As Boolean = False
        Dim RightKpOKB As Boolean = False
        Dim GetInL As Boolean
        Dim GetInR As Boolean

        'Need to get AlfaL and AlfaR first
        'Check to see if there is enough geometry on the passive side:
        Dim AlfaL As Double
        Dim AlfaR As Double
        ' Each flag reports whether that side's geometry gives a surface slope, and it gates that
        ' side's calculation below.
        GetInL = SingleStageSurfaceAlpha(AlfaL, ST, True)
        GetInR = SingleStageSurfaceAlpha(AlfaR, ST, False)

        '---- DETERMINE Kp from within the Stage Class ----

        Dim KpL As Double
        Dim KpR As Double

        Dim Temp_Frad As Double
        Dim temp_Fr_base As Double = MyFRbase
        Dim DFRrad As Double
        Dim DFR As Double
        Dim Ax As Double
        Dim Ay As Double
        Temp_Frad = MyFR
        ' Angles arrive in degrees unless IsRad is set; for example, 30 degrees becomes 30*pi/180,
        ' about 0.5236 rad.
        If IsRad = False Then
            Temp_Frad *= Math.PI / 180
            MyFRbase = MyFRbase * (Math.PI / 180)
        End If

        'For EQ (if needed):
        If ST.EQ_Use Then
            Ax = Math.Abs(ST.EQ_ax)
            Ay = ST.EQ_ay
            Ax *= tempUserCode.S(0).F_EQ
            Ay *= tempUserCode.S(0).F_EQ
        End If


        'DFR
        Select Case MyW.DFrictionType
            Case 0 'don't use delta
            Case 1 'User Delta as a percentage of Phi
                DFRrad = MyW.DFRP * Temp_Frad / 100
            Case 2 'User Delta
                DFRrad = (MyW.DFR) * Math.PI / 180

        End Select
        ' A zero friction angle forces zero wall friction even for type 2, and so does a stage
        ' with passive wall friction turned off.
        If Temp_Frad = 0 Then
            DFRrad = 0
        End If
        If Not ST.UseWallFRP Then DFRrad = 0
        'Need to flip normal angle based on if it left or right in the wall instance (cantilever equation only)
        'Note these used to be called the KP_NormalL and KP_NormalR
        ' I AM READING KP angle BASED on the geometry
        Dim KpAngeC As Double = Math.PI / 2
        Dim KpAngeT As Double = Math.PI / 2
        If MyW.WallIsInclined = True Then
            KpAngeC = KpAngeC + (MyW.BetaWall * Math.PI / 180) 'BETA WALL
            KpAngeT = KpAngeT - (MyW.BetaWall * Math.PI / 180)
        End If

        Dim KpLeft As Double
        Dim KpRight As Double

        ' Only a side with a known slope is computed. Otherwise that side's value output is left
        ' as the caller passed it, and its OK flag is set False.
        If GetInL Then 'AlfaL can be calculated
            KpLeft = Kp_Base(ST, Temp_Frad, DFRrad, AlfaL, GetToHorizontalB, Ax, Ay, KpAngeC)
            KpLval = KpLeft
            KpOKL = True
        Else
            KpOKL = False
        End If

        If GetInR Then 'AlfaR can be calculated
            KpRight = Kp_Base(ST, Temp_Frad, DFRrad, AlfaR, GetToHorizontalB, Ax, Ay, KpAngeT)
            KpRval = KpRight
            KpOKR = True
        Else
            KpOKR = False
        End If

        ' Springs
        If UseSprings Then
            Dim KpF As Double = KpSprings
            Dim ctemp As Boolean = True
            Dim Kp_Rankine As Double = Rankine_Kp(MyFRbase, ctemp)

            If KpOKR Then
                KpRval = KpF * KpRight / Kp_Rankine
            Else
                KpRval = KpF
            End If
            If KpOKL Then
                KpLval = KpF * KpLeft / Kp_Rankine
            Else
                KpLval = KpF
            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns the passive coefficient for one side; BETAWALL is the wall normal angle in radians,
    ''' and pi/2 means a vertical wall. The Lancellotta, ButteeTable and Caquot-Kerisel branches
    ''' don't take it and instead apply Adjust_Kp_InclinedWall afterwards. The EC7, Das and default
    ''' Coulomb forms take it directly. Only the Lancellotta, Das and default Coulomb branches
    ''' receive the seismic accelerations.
    ''' </summary>
    Function Kp_Base(ByRef ST As MOD_StageClass.Stage, ByRef FR As Double, ByRef DFR As Double, ByRef AlphaSur As Double, ByRef GetToHorizontalB As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef BETAWALL As Double) As Double
        Dim MyK As Double
        Select Case ST.RESIST_KP_EQUATION_DFR

            Case Kp_Equations_DFR.Lancellotta
                MyK = Lancellota_Kp(FR, AlphaSur, DFR, True, GetToHorizontalB, Ax, Ay)
                ' An exact comparison works here because a vertical wall passes the unmodified
                ' pi/2 from the stage routine.
                If Not (BETAWALL = Math.PI / 2) Then
                    Dim DM72 As New MOD_DM7_Calcs.DM72_Calculations
                    MyK = DM72.Adjust_Kp_InclinedWall(MyK, FR, BETAWALL, True)
                End If
            Case Kp_Equations_DFR.ButteeTable
                MyK = Kp_ButteeTable(AlphaSur, DFR, FR, True, True) 'Why don't we want the (-) here? 01/05/2024 test last line here from false to TRUE 
                If Not (BETAWALL = Math.PI / 2) Then
                    Dim DM72 As New MOD_DM7_Calcs.DM72_Calculations
                    MyK = DM72.Adjust_Kp_InclinedWall(MyK, FR, BETAWALL, True)
                End If
            Case Kp_Equations_DFR.CaquotKerisel

                MyK = Kp_CaquotKerisel(FR, DFR, AlphaSur, True, GetToHorizontalB)

                If Not (BETAWALL = Math.PI / 2) Then
                    Dim DM72 As New MOD_DM7_Calcs.DM72_Calculations
                    MyK = DM72.Adjust_Kp_InclinedWall(MyK, FR, BETAWALL, True)
                End If

            Case Kp_Equations_DFR.EC7
                MyK = EC7_Kp(FR, AlphaSur, BETAWALL, DFR, True, GetToHorizontalB)
            Case Kp_Equations_DFR.EC7_Orr
                MyK = EC7_Kp_Orr(FR, AlphaSur, BETAWALL, DFR, True, GetToHorizontalB)
            Case Kp_Equations_DFR.dasKp
                MyK = Coulomb_Kp_DAS(FR, AlphaSur, BETAWALL, DFR, True, GetToHorizontalB, Ax, Ay)
            Case Else
                MyK = Coulomb_Kp(FR, AlphaSur, BETAWALL, DFR, True, GetToHorizontalB, Ax, Ay)
        End Select
        Kp_Base = MyK
    End Function

    ''' <summary>
    ''' Follows Determine_KpStage for active pressure, always using Coulomb_Ka and never seismic
    ''' input. The base friction angle is converted in a local copy, so the caller's MyFRbase is
    ''' left unchanged.
    ''' </summary>
    Public Sub Determine_KaStage(ByRef MyFR As Double, ByRef IsRad As Boolean, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef KaLval As Double, ByRef KaRval As Double, ByRef KaOKL As Boolean, ByRef KaOKR As Boolean, ByRef GetToHorizontalB As Boolean, ByRef KaSprings As Double, ByRef MyFRbase As Double, ByRef UseSprings As Boolean)

        Dim SoilStratum As Integer
        Dim LeftKaOK As Boolean
        Dim RightKaOK As Boolean

        Dim AlfaL As Double
        Dim AlfaR As Double
        Dim Isoil As Integer
        Dim str As String
        Dim dum As String
        Dim MYKA As Double
        Dim LeftKaOKB As Boolean = False
        Dim RightKaOKB As Boolean = False
        Dim GetInL As Boolean
        Dim GetInR As Boolean

        GetInL = SingleStageSurfaceAlpha(AlfaL, ST, True)
        GetInR = SingleStageSurfaceAlpha(AlfaR, ST, False)

        Dim KaL As Double
        Dim KaR As Double

        Dim Temp_Frad As Double = MyFR
        Dim temp_Fr_base As Double = MyFRbase 'for springs
        Dim Temp_Deltaradin As Double
        Dim DFR As Double
        If IsRad = False Then
            Temp_Frad *= Math.PI / 180
            temp_Fr_base *= Math.PI / 180
        End If

        ' Active wall friction comes from Return_ActiveWallFrictionDeltaRAD and is zeroed below
        ' when the stage turns it off.
        Temp_Deltaradin = Return_ActiveWallFrictionDeltaRAD(MyW, Temp_Frad)

        'Need to flip normal angle based on if it left or right in the wall instance
        'Note these used to be called the KP_NormalL and KP_NormalR
        ' I AM READING KP angle BASED on the geometry
        Dim KAAngeC As Double = Math.PI / 2
        Dim KaAngeT As Double = Math.PI / 2
        If MyW.WallIsInclined = True Then
            KAAngeC = KAAngeC + (MyW.BetaWall * Math.PI / 180)
            KaAngeT = KaAngeT - (MyW.BetaWall * Math.PI / 180)
        End If
        If Not ST.UseWallFRA Then Temp_Deltaradin = 0

        If GetInL Then 'AlfaL can be calculated
            KaL = Coulomb_Ka(Temp_Frad, KAAngeC, AlfaL, Temp_Deltaradin, True, GetToHorizontalB)
            KaLval = KaL
            KaOKL = True
        Else
            ' When the slope is unknown, the active distribution angle is in use and springs are
            ' off, a value is still computed for a flat surface (slope 0). The OK flag stays
            ' False, which marks that this value did not come from the geometry.
            If ST.WedgeSettings.UseDistributionAngleActive = True And UseSprings = False Then
                KaL = Coulomb_Ka(Temp_Frad, KAAngeC, 0, Temp_Deltaradin, True, GetToHorizontalB)
                KaLval = KaL
                KaOKL = False
            Else
                KaOKL = False

            End If
        End If

        If GetInR Then 'AlfaR can be calculated

            KaR = Coulomb_Ka(Temp_Frad, KaAngeT, AlfaR, Temp_Deltaradin, True, GetToHorizontalB)
            KaRval = KaR
            KaOKR = True
        Else
            If ST.WedgeSettings.UseDistributionAngleActive = True And UseSprings = False Then
                KaR = Coulomb_Ka(Temp_Frad, KaAngeT, 0, Temp_Deltaradin, True, GetToHorizontalB)
                KaRval = KaR
                KaOKR = False
            Else
                KaOKR = False

            End If
        End If

        ' Springs
        If UseSprings Then
            Dim KpF As Double = KaSprings
            Dim ctemp As Boolean = True
            Dim Kp_Rankine As Double = Rankine_Ka(temp_Fr_base, ctemp)

            If KaOKR Then
                KaRval = KpF * KaR / Kp_Rankine
            Else
                KaRval = KpF
            End If
            If KaOKL Then
                KaLval = KpF * KaL / Kp_Rankine
            Else
                KaLval = KpF
            End If

        End If

    End Sub

    ''' <summary>
    ''' Flags every section when UpdateAllB is set, otherwise only index nD. Any exception, such as
    ''' an out-of-range nD, ends the loop silently and leaves already-flagged entries as they are.
    ''' </summary>
    Public Sub UpdateBitmapsNow(ByRef DS As DesignSection(), ByRef UpdateAllB As Boolean, ByRef nD As Integer)
        Dim i As Integer
        Dim ib As Integer
        Dim ie As Integer
        If UpdateAllB Then
            ib = 0
            ie = DS.GetUpperBound(0)
        Else
            ib = nD
            ie = nD
        End If
        Try

            For i = ib To ie
                DS(i).UpdateBitmapsNow = True
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the section and stage MyN are both calculated and at least one
    ''' checked result flag is set. Flag 36 counts only for sections with springs, and flags 18 to
    ''' 20 count only once slope stability is calculated for that stage. Temp is set True only just
    ''' before a return, so any exception, such as a too-short DR_Results, gives False.
    ''' </summary>
    Public Function ResultsAreShown(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef DR_Results() As Boolean) As Boolean
        Dim Temp = False
        Try

            If DS.IsCalculated = False Then Return Temp
            If DS.Staging(0).S(MyN).IsCalculated = False Then Return Temp
            If DR_Results(8) Then Temp = True : Return Temp
            If DR_Results(10) Then Temp = True : Return Temp
            If DR_Results(0) Then Temp = True : Return Temp
            If DR_Results(1) Then Temp = True : Return Temp
            If DR_Results(2) Then Temp = True : Return Temp
            If DR_Results(3) Then Temp = True : Return Temp
            If DR_Results(4) Then Temp = True : Return Temp
            If DR_Results(6) Then Temp = True : Return Temp
            If DR_Results(7) Then Temp = True : Return Temp
            If DR_Results(9) Then Temp = True : Return Temp
            If DR_Results(23) Then Temp = True : Return Temp
            If DR_Results(24) Then Temp = True : Return Temp
            If DR_Results(25) Then Temp = True : Return Temp
            If DR_Results(28) Then Temp = True : Return Temp
            If DR_Results(29) Then Temp = True : Return Temp
            If DR_Results(36) And DS.UseSprings Then Temp = True : Return Temp
            If DR_Results(39) Then Temp = True : Return Temp
            If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                If DR_Results(18) Then Temp = True : Return Temp
                If DR_Results(19) Then Temp = True : Return Temp
                If DR_Results(20) Then Temp = True : Return Temp
            End If

            ' Ratio displays set in the drawing module count as shown for any calculated stage,
            ' whatever DR_Results holds.
            If MOD_DrawDeepEX2D.Show_Ratio_Combined Or MOD_DrawDeepEX2D.Show_Ratio_Moment Or MOD_DrawDeepEX2D.Show_Ratio_Shear Then Temp = True : Return Temp
        Catch ex As Exception

        End Try
        Return Temp
    End Function

End Module
End Namespace
