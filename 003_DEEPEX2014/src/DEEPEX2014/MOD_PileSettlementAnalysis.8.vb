' Supports the analysis of helical and non-helical piles along a pile trace. It finds where an
' inclined pile meets a stage's ground surface, and it overwrites soil properties at stress points
' with values taken from an SPT record or a CPT log. It also maps each stress point's distance
' along the pile to the length segment in HP.Li that holds it, so that section perimeter,
' displaced volume or omega can be read. The segment lookups measure straight-line distance from
' stress point 0, so point 0 must be the start of the pile trace. Later the governing
' settlement-based allowable and ultimate loads are gathered per stage and turned into compression
' stress ratios, and the lateral stress coefficient for shaft friction is picked by the settings'
' friction method.
Imports DEEPEX2014.MOD_CPTchart
Imports DEEPEX2014.MOD_SPT
Imports DEEPEX2014.MOD_Stages

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis


#Region "HELICAL PILE ANALYSIS"


    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Returns the point where the pile's line, starting at (HP.X, HP.Z), meets the surface of
        ''' stage MyN.
        ''' </summary>
        Function PileSurfaceIntersect(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef HP As Helical_Pile, ByRef P3 As Project3D_Deep) As Point
            Dim ANX As New Point

            ' At 90 degrees the tangent used below would be unbounded, so the surface elevation is
            ' read straight at the pile's X instead of intersecting a line.
            If Math.Round(Math.Cos(HP.Angle * Math.PI / 180), 3) = 0 Then
                ANX.X = HP.X
                ANX.Y = Y_SurfaceGeneral(MyN, ANX.X, DS, P3)
            Else
                Dim m2 As Double = Math.Tan(HP.Angle * Math.PI / 180)
                ' The wall governing the pile's X decides which side of the stage profile is
                ' searched; a pile at or left of the wall's X counts as behind it.
                Dim MyIndex As Integer = DS.GetWallIndexAtX(HP.X)
                Dim IsBehindWall As Boolean = True
                If HP.X > DS.Staging(MyIndex).MyWall.X Then IsBehindWall = False
                ' ANX.X and ANX.Y are filled by reference from the intersection of the line of
                ' slope m2 with stage MyN's profile of that wall.
                Find_Line_StageIntersection(IsBehindWall, HP.X, HP.Z, m2, DS.Staging(MyIndex).S(MyN), ANX.X, ANX.Y)
            End If
            Return ANX
        End Function
      
        Sub AdjustStressPointsFromSPTrecord(MyN1 As Integer, ByRef DS As DesignSection, ByRef MySPT As MOD_SPT.SPT_Record, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef STRP As StressPoint, ByRef EQ_TYPE As Integer, ByRef HA As Helical_Analysis_Settings, ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef P3 As Project3D_Deep)
            ' Returns without change when friction is not taken from SPT (option below 1) and
            ' neither E nor Su is estimated; in that case the RQD and OCR passes further down do
            ' not run either.
            If HA.SoilFrictionFromSPT < 1 And HA.Soil_EstimateE_FromSPT = False And HA.Soil_EstimateSu_FromSPT = False Then Exit Sub
            Dim i As Integer
            Dim iMax As Integer = STRP.fr.GetUpperBound(0)
            Dim Myindex As Integer = MyN1
            ' Myindex starts at MyN1 but is replaced by the first active stage of the pile, whose
            ' surface elevation and effective vertical stresses are used for the estimates.
            For i = 0 To HP.IsActive.GetUpperBound(0)
                If HP.IsActive(i) Then
                    Myindex = i
                    Exit For
                End If
            Next
            Dim MyY As Double = Y_Surface(Myindex, HP.X, DS, P3)
            Dim SVEz() As Double
            Dim MyElev As Double
            ReDim SVEz(iMax)
            For i = 0 To iMax
                ' Depth below the surface becomes an elevation for the record lookups; for
                ' example, surface Y 100 and Z(i) 3 give elevation 97.
                MyElev = MyY - STRP.Z(i)
                ' Friction is only replaced when EQ_TYPE is positive; the new value goes to both
                ' STRP.fr and the point's soil copy so the Su test below sees it.
                If EQ_TYPE > 0 Then
                    SVEz(i) = MySPT.SetFrictionAtElevation(MyElev, STRP.SL(i), HRES.StressPoints(Myindex).SVeff(i), tempUserCode, EQ_TYPE, False, DS.ProjectInfo, STRP.MyXML(i), STRP.N60(i), STRP.Nspt(i), STRP.N60_NotDepthCorrected(i))
                    STRP.fr(i) = SVEz(i)
                    STRP.SL(i).FR = SVEz(i)
                End If
                If STRP.SL(i).SoilType = 1 Then
                    If HA.Soil_EstimateSu_FromSPT Then
                        ' Cohesive type 1 soil gets an SPT-based undrained strength only when its
                        ' friction is zero, so a layer that just received a friction angle keeps
                        ' its c.
                        If STRP.SL(i).FR = 0 Then
                            STRP.SL(i).c = MySPT.SetUndrainedStrengthAtElevation(MyElev, STRP.SL(i), HRES.StressPoints(Myindex).SVeff(i), tempUserCode, STRP.MyXML(i), DS.ProjectInfo)
                            STRP.c(i) = STRP.SL(i).c
                        End If
                    End If
                End If
                ' Type 5 soil never gets an SPT-based modulus.
                If STRP.SL(i).SoilType <> 5 Then
                    If HA.Soil_EstimateE_FromSPT Then
                        STRP.SL(i).E = MySPT.SetElasticityAtElevation(MyElev, STRP.SL(i), HRES.StressPoints(Myindex).SVeff(i), tempUserCode, DS.ProjectInfo)
                    End If
                End If
            Next

            If HA.Soil_EstimateRQD_FromRecord > 0 Then
                Dim RQD As Double
                Dim DefRun As Double = 2
                ' The run length passed to GetLowRQD depends on the project's unit system.
                If DS.ProjectInfo.UnitSystem > 1 Then DefRun = 0.6
                For i = 0 To iMax
                    ' RQD is only taken from the record for soil types 4 and 5; option 1 uses the
                    ' low value over a run, option 2 the value at the elevation.
                    If STRP.SL(i).SoilType = 5 Or STRP.SL(i).SoilType = 4 Then
                        RQD = 0
                        MyElev = MyY - STRP.Z(i)
                        Select Case HA.Soil_EstimateRQD_FromRecord
                            Case 1
                                RQD = MySPT.GetLowRQD(MyElev, DefRun, 2)
                            Case 2
                                RQD = MySPT.GetRQDatDepth(MyElev)
                        End Select
                        ' A zero result means the record gave nothing, so the existing RQD is
                        ' kept.
                        If RQD > 0 Then STRP.SL(i).RQD = RQD
                    End If
                Next
            End If
            If HA.Soil_EstimateOCR_FromSPT Then
                For i = 0 To iMax
                    MyElev = MyY - STRP.Z(i)
                    If STRP.SL(i).SoilType = 0 Or STRP.SL(i).SoilType = 2 Or STRP.SL(i).SoilType = 3 Then
                        ' OCR uses effective stress from both the first active stage and stage
                        ' MyN1, and is computed only for soil types 0, 2 and 3.
                        STRP.OCR(i) = MySPT.SetOCRatElevation(MyElev, STRP.SL(i), HRES.StressPoints(Myindex).SVeff(i), STRP.N60(i), HRES.StressPoints(MyN1).SVeff(i), P3.GeneralInfo)
                    End If
                Next

            End If
        End Sub
        Sub AdjustStressPointDesignShearFromCPTlog(ByRef MyMethodSide As Integer, MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef STRP As StressPoint, ByRef PercentP As Double, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef NonHelicalSections As List(Of Object))
            ' Dispatches on the side-friction CPT method; values outside 1 to 5 leave the stress
            ' point unchanged. Only EC7 gets the pile, and only Elsami-Fellenius gets the
            ' settings.
            Select Case MyMethodSide
                Case 1  'LPCmethod
                    AdjustStressDesignShearCPT_LPCmethod(MyN1, DS, MyCPT, tempUserCode, STRP, NonHelicalSections)

                Case 2  ''FHWA_GEC8method
                    AdjustStressDesignShearCPT_FHWA_GEC8method(MyN1, DS, MyCPT, tempUserCode, STRP, PercentP, NonHelicalSections)

                Case 3 'EC7
                    AdjustStressDesignShearCPT_EC7(MyN1, DS, MyCPT, tempUserCode, STRP, PercentP, HP)

                Case 4 'LCPCmethod
                    AdjustStressDesignShearCPT_LCPC_method(MyN1, DS, MyCPT, tempUserCode, STRP, HP, NonHelicalSections)

                Case 5 'Elsami-Fellenius
                    AdjustStressDesignShearCPT_ElsamiFellenius_method(MyN1, DS, MyCPT, tempUserCode, STRP, HA, NonHelicalSections)
            End Select

        End Sub
        Function setNHsectionIDS(ByRef SP As StressPoint, ByRef i As Integer, isPlugged As Boolean, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile)
            ' Straight-line distance from point 0; for example, point 0 at (0,0) and point i at
            ' (3,4) give MyL 5.
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim AA As Integer
            Dim isOk As Boolean
            Dim nSection As Integer
            ' The first segment whose isWithIn accepts MyL wins; if none does, nSection stays 0.
            For AA = 1 To HP.Li.Count
                isOk = (HP.Li(AA - 1).isWithIn(MyL))
                If isOk Then
                    nSection = HP.Li(AA - 1).NonHelicalIndex
                    Exit For
                End If
            Next
            Return nSection
        End Function
        Function setPercentagesL(ByRef SP As StressPoint, ByRef i As Integer, isPlugged As Boolean, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile)
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim AA As Integer
            Dim isOk As Boolean
            Dim Den As Integer
            For AA = 1 To HP.Li.Count
                isOk = (HP.Li(AA - 1).isWithIn(MyL))
                If isOk Then
                    Den = AA - 1
                    Exit For
                End If
            Next

            ' Fraction of the segment passed; for example, a segment starting at Li 4 with dL 2
            ' and MyL 5 gives 0.5. With no matching segment, segment 0 is used.
            Return (MyL - HP.Li(Den).Li) / HP.Li(Den).dL
        End Function
        Function setLid(ByRef SP As StressPoint, ByRef i As Integer, isPlugged As Boolean, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile)
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim AA As Integer
            Dim isOk As Boolean
            Dim Den As Integer
            For AA = 1 To HP.Li.Count
                isOk = (HP.Li(AA - 1).isWithIn(MyL))
                If isOk Then
                    Den = AA - 1
                    Exit For
                End If

            Next
            ' Zero-based segment index; 0 is returned both for the first segment and when no
            ' segment matches.
            Return Den
        End Function
        Function setPerimeterNH(ByRef SP As StressPoint, ByRef i As Integer, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim AA As Integer
            Dim isOk As Boolean
            Dim Den As Integer
            For AA = 1 To HP.Li.Count
                isOk = (HP.Li(AA - 1).isWithIn(MyL))
                If isOk Then
                    Den = AA - 1
                    Exit For
                End If

            Next
            ' Stored as Single, so the fraction carries single precision into getPerimeter.
            Dim sectionPercent As Single = (MyL - HP.Li(Den).Li) / HP.Li(Den).dL
            'and get Perimeter
            If HP.Li(Den).IsTampered Then
                Dim p1 = NonHelicalSections(HP.Li(Den).NonHelicalIndex).getPerimeter(sectionPercent, HP.Li(Den).PreviousSection, True) * ProjectInfo.ConvDX
                Return p1
            Else
                Return NonHelicalSections(HP.Li(Den).NonHelicalIndex).getPerimeter() * ProjectInfo.ConvDX
            End If

        End Function
        Function setSoilDisplacedVolumeV(ByRef STRP, ByRef index, isPlugged, ByRef ProjectInfo)


        End Function
        ''' <summary>
        ''' Soil volume displaced per unit length of a non-helical pile at trace i: the section's
        ''' getVolume (area, plugged or not) of the length segment holding the point, tapered by
        ''' its position in the segment, converted to project lengths squared.
        ''' </summary>
        Function setSoilDisplacedVolumeVNH(ByRef SP As StressPoint, ByRef i As Integer, ByRef isPlugged As Boolean, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim Den As Integer
            ' Same first-match lookup as the other segment functions; with no match, segment 0 is
            ' used.
            For AA As Integer = 1 To HP.Li.Count
                If HP.Li(AA - 1).isWithIn(MyL) Then
                    Den = AA - 1
                    Exit For
                End If
            Next
            Dim sectionPercent As Single = (MyL - HP.Li(Den).Li) / HP.Li(Den).dL
            If HP.Li(Den).IsTampered Then
                Return NonHelicalSections(HP.Li(Den).NonHelicalIndex).getVolume(isPlugged, sectionPercent, HP.Li(Den).PreviousSection, True) * ProjectInfo.ConvDX ^ 2
            Else
                Return NonHelicalSections(HP.Li(Den).NonHelicalIndex).getVolume(isPlugged) * ProjectInfo.ConvDX ^ 2
            End If
        End Function
        ''' <summary>
        ''' Per stage, takes the governing (lowest) allowable and ultimate loads over the active
        ''' settlement criteria that reach an ultimate load into PYcriteria(n).PallGEO/yALLGEO and
        ''' PultGEO/yUltGEO, and raises the compression GEO stress ratio of the stage to the applied
        ''' compression Fx over that allowable load when it governs.
        ''' </summary>
        Public Sub SetStressRatios_PYresponseList(ByRef DS As DesignSection, ByRef RES As HelicalPileResults, ByRef MyL As LoadGroup)
            ' Looping to the shorter of the two arrays keeps indexes valid when IsActive and
            ' PYcriteria differ in length.
            If RES.PYcriteria Is Nothing Then Exit Sub
            For n As Integer = 0 To Math.Min(RES.IsActive.GetUpperBound(0), RES.PYcriteria.GetUpperBound(0))
                Dim IsSet As Boolean = False
                ' Values are reset first, so a stage with no qualifying criterion ends with
                ' PallGEO 0, which both this routine and PYresponseList_CriticalPallGEO treat as
                ' no settlement limit.
                RES.PYcriteria(n).PallGEO = 0
                RES.PYcriteria(n).yALLGEO = 0
                RES.PYcriteria(n).PultGEO = 0
                RES.PYcriteria(n).yUltGEO = 0
                If RES.PYcriteria(n).HasPult Is Nothing Then Continue For
                For k As Integer = 0 To RES.PYcriteria(n).HasPult.GetUpperBound(0)
                    ' k indexes the shared MOD_Helical.PileSettlementCriteria list, so HasPult
                    ' must not be longer than that list.
                    If RES.PYcriteria(n).HasPult(k) And MOD_Helical.PileSettlementCriteria(k).IsActive Then
                        ' IsSet makes the first qualifying criterion seed the minimum; allowable
                        ' loads of 120 and 90 leave PallGEO 90. Allowable and ultimate minima are
                        ' tracked separately and may come from different criteria.
                        If Not IsSet OrElse RES.PYcriteria(n).Pall(k) < RES.PYcriteria(n).PallGEO Then
                            RES.PYcriteria(n).PallGEO = RES.PYcriteria(n).Pall(k)
                            RES.PYcriteria(n).yALLGEO = RES.PYcriteria(n).yAll(k)
                        End If
                        If Not IsSet OrElse RES.PYcriteria(n).Pult(k) < RES.PYcriteria(n).PultGEO Then
                            RES.PYcriteria(n).PultGEO = RES.PYcriteria(n).Pult(k)
                            RES.PYcriteria(n).yUltGEO = RES.PYcriteria(n).yUlt(k)
                        End If
                        IsSet = True
                    End If
                Next
                If RES.IsActive(n) And RES.PYcriteria(n).PallGEO > 0 Then
                    ' Tension (negative Fx) is clipped to 0; for example, Fx 45 over PallGEO 90
                    ' gives a ratio of 0.5.
                    Dim rat As Double = Math.Max(RES.Fx(n), 0.0#) / RES.PYcriteria(n).PallGEO
                    ' The ratio only raises the existing compression check, never lowers it, and
                    ' the overall GEO check is then recomputed as the larger of compression and
                    ' tension.
                    If rat > RES.StressCheckGEOcomp(n) Then
                        RES.StressCheckGEOcomp(n) = rat
                        RES.StressCheckGEO(n) = Math.Max(RES.StressCheckGEOcomp(n), RES.StressCheckGEOtension(n))
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' True when an active stage has a settlement-governed allowable load (PallGEO > 0);
        ''' Pmin then returns the lowest of them.
        ''' </summary>
        Public Function PYresponseList_CriticalPallGEO(ByRef DS As DesignSection, ByRef Pmin As Double, ByRef RES As HelicalPileResults, ByRef MyL As LoadGroup) As Boolean
            If RES.PYcriteria Is Nothing Then Return False
            Dim found As Boolean = False
            ' Pmin is left untouched when no stage qualifies; otherwise the first qualifying value
            ' replaces whatever Pmin held on entry.
            For n As Integer = 0 To Math.Min(RES.IsActive.GetUpperBound(0), RES.PYcriteria.GetUpperBound(0))
                If RES.IsActive(n) And RES.PYcriteria(n).PallGEO > 0 Then
                    If Not found OrElse RES.PYcriteria(n).PallGEO < Pmin Then Pmin = RES.PYcriteria(n).PallGEO
                    found = True
                End If
            Next
            Return found
        End Function
        Function setOmegaNH(ByRef SP As StressPoint, ByRef i As Integer, ByRef ProjectInfo As ProjectInformation, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim MyL = Math.Sqrt((SP.X(i) - SP.X(0)) ^ 2 + (SP.Z(i) - SP.Z(0)) ^ 2)
            Dim AA As Integer
            Dim isOk As Boolean
            Dim Den As Integer
            For AA = 1 To HP.Li.Count
                isOk = (HP.Li(AA - 1).isWithIn(MyL))
                If isOk Then
                    Den = AA - 1
                    Exit For
                End If
            Next
            ' The fraction is computed but not passed on; a tapered segment hands getOmega the
            ' previous section and the segment length dL instead.
            Dim sectionPercent As Single = (MyL - HP.Li(Den).Li) / HP.Li(Den).dL
            'and get Omega
            If HP.Li(Den).IsTampered Then
                Dim p1 = NonHelicalSections(HP.Li(Den).NonHelicalIndex).getOmega(True, HP.Li(Den).PreviousSection, HP.Li(Den).dL)
                Return p1
            Else
                ' Unlike the perimeter, omega is returned without ConvDX scaling;
                ' Set_StressPointLateralStress_K treats omega as degrees.
                Return NonHelicalSections(HP.Li(Den).NonHelicalIndex).getOmega()
            End If
        End Function
        Function Set_StressPointLateralStress_K(H As Helical_Analysis_Settings,
                                                ByRef MyB As Boring, ByRef MyL1 As Integer,
                                                ByRef SL1 As Soil, ByRef N60 As Double, ByRef Zdepth As Double,
                                                ByRef Vpile As Double, ByRef omega As Double, ByRef NorlundPileType As Integer,
                                                ByRef SPTindex As Integer, ByRef MyOCR As Double, ByRef MySVE As Double, ByRef N60_NoDepthCor As Double, ByRef HP As Helical_Pile, ByRef MyI As ProjectInformation) As Double
            ' MyKO starts at 0, so a method that finds no zone (MyL1 below 0) and no override
            ' returns 0, as does any method number not listed below.
            Dim MyKO As Double
            Select Case H.Shaft_Friction_Method
                Case 0
                    If MyL1 < 0 Then
                    Else
                        ' Zone Ko from the boring is the default; with OCR estimated from SPT,
                        ' soil types 0, 2 and 3 use the OCR- and friction-based Ko instead.
                        MyKO = MyB.Ko(MyL1)      'calculate KO for zone                                              
                    End If
                    If SPTindex >= 0 And H.Soil_EstimateOCR_FromSPT Then
                        If SL1.SoilType = 2 Or SL1.SoilType = 0 Or SL1.SoilType = 3 Then
                            MyKO = Ko_MayneKullhawy_1982_Sands(MyOCR, SL1.FR, False)
                        End If
                    End If


                ' Ko grows exponentially with the friction angle in degrees; FR 30 gives 0.09
                ' times e to the 2.4, about 0.99.
                Case 1
                    'both calculated
                    MyKO = 0.09 * Math.Exp(0.08 * SL1.FR)


                Case 2  'FHWA API
                    If MyL1 < 0 Then
                    Else
                        MyKO = MyB.Ko(MyL1)    'calculate KO for zone                                              
                    End If
                    ' The SPT-based coefficient needs positive friction, non-negative uncorrected
                    ' N60 and depth, and a valid SPT index; the angle is passed in radians.
                    If SL1.FR > 0 And N60_NoDepthCor >= 0 And Zdepth >= 0 And SPTindex >= 0 Then
                        Dim Z1 As New FHWA_CFA_Methods
                        MyKO = Z1.FHWA_Ksands_Nspt(N60_NoDepthCor, Zdepth, MyI, SL1.FR * Math.PI / 180)
                    End If


                Case 5  'FHWA API clays/condition0
                    If MyL1 < 0 Then
                    Else
                        MyKO = MyB.Ko(MyL1)
                    End If
                    ' Soil types 0 and 2 always use the alternate sand/silt coefficient, with no
                    ' SPT condition; only type 3 uses the N-based one.
                    If SL1.SoilType = 2 Or SL1.SoilType = 0 Then
                        Dim Z2 As New FHWA_CFA_Methods
                        MyKO = Z2.FHWA_KsandsSilts_Alt(SL1, Zdepth, MyI, MySVE, False)
                    Else
                        If SL1.FR > 0 And N60_NoDepthCor >= 0 And Zdepth >= 0 And SPTindex >= 0 Then
                            If SL1.SoilType = 3 Then
                                Dim Z As New FHWA_CFA_Methods
                                MyKO = Z.FHWA_Ksands_Nspt(N60_NoDepthCor, Zdepth, MyI, SL1.FR * Math.PI / 180)
                            End If
                        End If

                    End If


                Case 6 'HDDpiles.pdf hollow cylinder 4.3 KS for displacementhollow cylinders "Technically Feasible Maximum Friction Capacity, S-N-107, Website GRL Engineers"
                    'both sand and silt

                    If MyL1 < 0 Then
                    Else
                        MyKO = MyB.Ko(MyL1)     'calculate KO for zone
                    End If
                    ' Under the same SPT conditions the N60-based coefficient replaces the zone
                    ' Ko, which is passed in to it.
                    If SL1.FR > 0 And N60_NoDepthCor >= 0 And Zdepth >= 0 And SPTindex >= 0 Then
                        Dim Z1 As New FHWA_CFA_Methods
                        MyKO = Z1.FHWA_DDpiles_KsandsSilts_n60(N60_NoDepthCor, SL1, MyI, MyKO, MySVE, False)
                        ' Cohesion of type 0 and 2 soil is zeroed on the passed soil, so the
                        ' caller's soil changes as a side effect.
                        If SL1.SoilType = 0 Or SL1.SoilType = 2 Then
                            SL1.c = 0
                        End If
                    End If

                Case 3  'Homogeneous case, Randolph and Windsor
                    If MyL1 < 0 Then
                    Else
                        MyKO = MyB.Ko(MyL1)    'calculate KO for zone                                              
                    End If
                    ' Same as method 0: zone Ko, overridden by the OCR-based value for types 0, 2
                    ' and 3 when OCR comes from SPT.
                    If SPTindex >= 0 And H.Soil_EstimateOCR_FromSPT Then
                        If SL1.SoilType = 2 Or SL1.SoilType = 0 Or SL1.SoilType = 3 Then
                            MyKO = Ko_MayneKullhawy_1982_Sands(MyOCR, SL1.FR, False)
                        End If
                    End If
                Case 4  'Noorlund
                    If MyL1 < 0 Then
                    Else
                        MyKO = MyB.Ko(MyL1)    'calculate KO for zone                                              
                    End If
                    If SL1.FR > 0 Then
                        ' Types 4 and 5 keep the zone Ko; others with positive friction use the
                        ' Norlund-style coefficient.
                        If Not SL1.SoilType = 5 And Not SL1.SoilType = 4 And Not SL1.SoilType = 5 Then
                            'Local Variables

                            Dim Kd As Double
                            Dim Cd As Double
                            Dim DeltaD_Value As Double
                            'Calculate the value of:DeltaD
                            Dim N As New NorlundMethod

                            ' DeltaD scales the friction angle, Kd depends on the pile's volume
                            ' and omega, and Cd is taken as 1 when DeltaD is exactly 1.
                            DeltaD_Value = N.Norlund_DeltaByFriction_for_PileType(Vpile, NorlundPileType, MyI)

                            'Calculate the value of :Kd
                            Kd = N.getKdvalues(HP, SL1.FR, NorlundPileType, Vpile, omega, MyI)

                            'Calculate the value of :Cd
                            If DeltaD_Value <> 1.0 Then
                                ' For example, with Cd 1, Kd 1, FR 30, DeltaD 1 and omega 0, the
                                ' result is sin 30 degrees over cos 0, which is 0.5.
                                Cd = N.getCdValues(SL1.FR, DeltaD_Value, MyI)
                            Else
                                Cd = 1.0
                            End If

                            'Calculate the value of lateral stress : MyKO
                            'from Eq(4.22,page 171) of book "Design of Pile Foundations in permarost"
                            'formula:  MyKO= [(Cd x Kd) x (SIN(FR * DeltaD + omega))]/Cos(omega)
                            MyKO = (Cd * Kd) * Math.Sin((SL1.FR * Math.PI / 180 * DeltaD_Value) + (omega * Math.PI / 180)) / Math.Cos(omega * Math.PI / 180)
                        End If
                    End If
            End Select
            Return MyKO
        End Function

    End Class

#End Region

End Module
End Namespace
