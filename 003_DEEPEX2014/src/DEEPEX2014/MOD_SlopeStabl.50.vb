' Supplies the stage-by-stage checks, envelopes and saving and loading for soil nail facings, plus
' the data holders used by the slope stability search. For each active stage, facing bending and
' shear demands are divided by capacities to give stress ratios. SetEnvelope then folds the active
' stages into per-facing local maxima, SetInitialGlobalEnvelopes seeds global maxima from them,
' and SetGlobalEnvelope merges later lists' local maxima into those globals. Facings are saved and
' restored both as XML and as a versioned text block whose reader follows the writer's token
' order. The structures at the end carry search settings, grid point results and trial surface
' arrays.
Imports DeepEx2014.MOD_DesignSectionClass
Imports DeepEx2014.ModBorings
Imports DeepEx2014.MOD_ScratchWriter
Imports DeepEx2014.MOD_3D_Project
Imports System.Xml
Imports DeepEx2014.ModMain
Imports DeepEx2014.Mod_Math
Imports DeepEx2014.Mod_General
Imports TopoMarkMapProjections
Imports DeepEx2014.MODsoils
Imports DeepEx2014.MOD_BoringClass
Imports DeepEx2014.MOD_LoadCombo
Imports DeepEx2014.MOD_Pier
Imports DeepEx2014.MOD_Sheet
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SoilNailFacing


        ''' <summary>
        ''' Returns a factor from the larger of sh1 and sv1. At or below 1 the factor is 0.6, at or
        ''' above 3 it is 1.0, and in between it rises linearly, meeting both ends. MyU = 1 first
        ''' scales the value by 0.3048 (feet to meters). Example: sh1 = 2, sv1 = 1.5 and MyU = 0
        ''' give sU = 2 and R = 0.5 + 1.5 / 5 = 0.8.
        ''' </summary>
        Public Function ReturnNailFacingRatio(sh1 As Double, ByRef sv1 As Double, ByRef MyU As Integer) As Double

            Dim R As Double = 1.0
            Dim R1 As Double = 1.0
            Dim R2 As Double = 3.0

            Dim sU As Double = Math.Max(sh1, sv1)

            If MyU = 1 Then sU *= 0.3048

            If sU <= R1 Then
                R = 0.6
            ElseIf sU >= R2 Then
                R = 1.0
            Else
                R = 0.5 + (sU - 0.5) / 5
            End If

            Return R

        End Function
        ''' <summary>
        ''' Walks the surface line's segments from the first point and takes the first one where EL1
        ''' lies between PT(i).Y above and PT(i + 1).Y below, inclusive, so a match needs Y to
        ''' descend along the point order. The angle FindAnglefromX gives from the lower point to
        ''' the upper one is shifted by 1.5π radians. If no segment brackets EL1, or an error
        ''' occurs, 0 is returned.
        ''' </summary>
        Public Function AngleFromVerticalAtEL(ByRef EL1 As Double) As Double

            Dim Myangle As Double = 0.0

            Try

                For i = 0 To L.PT.GetUpperBound(0) - 1
                    If EL1 <= L.PT(i).Y And EL1 >= L.PT(i + 1).Y Then
                        Myangle = FindAnglefromX(L.PT(i + 1).X, L.PT(i + 1).Y, L.PT(i).X, L.PT(i).Y)
                        Myangle -= 1.5 * Math.PI
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try

            Return Myangle

        End Function
        ''' <summary>
        ''' Sets stage MyN's demand/capacity ratios for both axes. Each moment ratio is the worse of
        ''' the top and bottom loads over their matching capacities. The shear ratio is the larger
        ''' of VmaxXX and VmaxYY over BM_CheckYY's VcapX, and both checks share it. Each axis's
        ''' StressCheck is the larger of its moment and shear ratios. Example: Mx 50 at the top and
        ''' 80 at the bottom, each over a capacity of 100, give StressCheckM = 0.8.
        ''' </summary>
        Public Sub DetermineStressRatios(ByRef MyN As Integer)

            Dim StressC1 As Double
            Dim StressC2 As Double

            Try
                StressC1 = Math.Abs(MyTopLoads(MyN).Mx / BM_CheckXX(MyN).McapXtop)
                StressC2 = Math.Abs(MyBotLoads(MyN).Mx / BM_CheckXX(MyN).McapXbot)
                BM_CheckXX(MyN).StressCheckM = Math.Max(StressC1, StressC2)
            Catch ex As Exception
                ' A step that throws records 100, far above 1, so the check still dominates later
                ' Math.Max envelopes. Dividing a Double by zero does not throw in .NET, so this
                ' branch is reached through missing entries or objects rather than zero
                ' capacities.
                BM_CheckXX(MyN).StressCheckM = 100.0
            End Try
            Try
                StressC1 = Math.Abs(MyTopLoads(MyN).Myy / BM_CheckYY(MyN).McapYtop)
                StressC2 = Math.Abs(MyBotLoads(MyN).Myy / BM_CheckYY(MyN).McapYbot)
                BM_CheckYY(MyN).StressCheckM = Math.Max(StressC1, StressC2)
            Catch ex As Exception
                BM_CheckYY(MyN).StressCheckM = 100.0
            End Try

            Try
                StressC1 = Math.Abs(VmaxXX(MyN) / BM_CheckYY(MyN).VcapX)
                StressC2 = Math.Abs(VmaxYY(MyN) / BM_CheckYY(MyN).VcapX)
                BM_CheckXX(MyN).StressCheckV = Math.Max(StressC1, StressC2)
                BM_CheckYY(MyN).StressCheckV = BM_CheckXX(MyN).StressCheckV

            Catch ex As Exception
                BM_CheckXX(MyN).StressCheckV = 100.0
                BM_CheckYY(MyN).StressCheckV = 100.0
            End Try

            BM_CheckXX(MyN).StressCheck = Math.Max(BM_CheckXX(MyN).StressCheckM, BM_CheckXX(MyN).StressCheckV)
            BM_CheckYY(MyN).StressCheck = Math.Max(BM_CheckYY(MyN).StressCheckM, BM_CheckYY(MyN).StressCheckV)


        End Sub

        ''' <summary>
        ''' Works on DS's facings rather than on this instance. Each facing active in stage MyN
        ''' computes its own bending moments and related results, and a failure in one facing is
        ''' swallowed so the remaining facings are still processed.
        ''' </summary>
        Public Sub CalculateStressChecksEtcAllFacigns(ByRef DS As DesignSection, ByRef MyN As Integer,
                                                      ByRef tempUserCode As General_SoilCode,
                                                      ByRef UseSlopeCodeB As Boolean, ByRef SL As SlidingSurface, ByRef SS As SlopeSearch,
                                                      ByRef UserSoilCase1 As Integer,
                                                      ByRef OptUseFheadMobilized As Boolean,
                                                      ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


            If DS.SoilNailFacings.Count = 0 Then Exit Sub

            For i = 0 To DS.SoilNailFacings.Count - 1
                If Not DS.SoilNailFacings(i).IsActive(MyN) Then Continue For

                Try
                    DS.SoilNailFacings(i).CalculateBendingMomentsEtc(MyN, DS, i, tempUserCode, UseSlopeCodeB, SL, SS, UserSoilCase1, OptUseFheadMobilized, MyScratch, P3)
                Catch ex As Exception

                End Try
            Next

        End Sub

        ''' <summary>
        ''' Rescales the stored and drawing surface lines and each stage's custom elevation by the
        ''' length factor U.L. When DoRound is set, elevations are rounded to U.rL decimals. The
        ''' stage loop is bounded by IsActive, so CustomEL must have at least as many entries.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)

            Try

                L.ModifyUnits(U, DoRound)
                Ldraw.ModifyUnits(U, DoRound)


                Dim i As Integer

                For i = 0 To IsActive.GetUpperBound(0)
                    CustomEL(i) *= U.L
                    If DoRound = True Then CustomEL(i) = Math.Round(CustomEL(i), U.rL)
                Next

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Rebuilds this facing's envelope over all stages. The local maxima restart at zero and
        ''' the max-check records are reset, then each active stage feeds its values in. Inactive
        ''' stages keep a reset BM_Check entry and add nothing.
        ''' </summary>
        Public Sub SetEnvelope()

            MmaxXXlocal = 0
            MmaxYYlocal = 0
            VmaxXXlocal = 0
            VmaxYYlocal = 0

            Reset_ConcreteCheckResults(BM_CheckXXmax)
            Reset_ConcreteCheckResults(BM_CheckYYmax)
            Reset_ConcreteCheckResults(BM_CheckMax)

            For i = 0 To IsActive.GetUpperBound(0)

                Reset_ConcreteCheckResults(BM_Check(i))

                If Not IsActive(i) Then Continue For

                ' Math.Max without Abs against a zero start means negative stored values never
                ' enter, so each envelope is at least 0. For example, stage values 5, -8 and 3
                ' give 5.
                MmaxXXlocal = Math.Max(MmaxXXlocal, MmaxXX(i))
                MmaxYYlocal = Math.Max(MmaxYYlocal, MmaxYY(i))
                VmaxXXlocal = Math.Max(VmaxXXlocal, VmaxXX(i))
                VmaxYYlocal = Math.Max(VmaxYYlocal, VmaxYY(i))

                ConcreteCheck_PassMaxChecksToC1(BM_CheckXXmax, BM_CheckXX(i))
                ConcreteCheck_PassMaxChecksToC1(BM_CheckYYmax, BM_CheckYY(i))

                ' BM_Check(i) combines both axes of one stage, while the XXmax and YYmax records
                ' gather each axis across stages.
                ConcreteCheck_PassMaxChecksToC1(BM_Check(i), BM_CheckXX(i))
                ConcreteCheck_PassMaxChecksToC1(BM_Check(i), BM_CheckYY(i))

            Next

        End Sub
        ''' <summary>
        ''' Refreshes the envelope of every facing in F without using this instance's own data.
        ''' </summary>
        Public Sub CalculateEnvelopes(ByRef F As List(Of SoilNailFacing))
            If F.Count = 0 Then Exit Sub

            For i = 0 To F.Count - 1
                F(i).SetEnvelope()
            Next

        End Sub
        ''' <summary>
        ''' Seeds each facing's global envelope from its current local envelope. SetGlobalEnvelope
        ''' needs this done first so it has starting values to merge into.
        ''' </summary>
        Public Sub SetInitialGlobalEnvelopes(ByRef W1 As List(Of SoilNailFacing))

            If W1.Count = 0 Then Exit Sub
            Dim i As Integer = W1.Count - 1

            For i = 0 To W1.Count - 1

                W1(i).BM_CheckXXGlobal = W1(i).BM_CheckXXmax
                W1(i).BM_CheckYYglobal = W1(i).BM_CheckYYmax
                W1(i).BM_CheckGlobal = W1(i).BM_CheckMax

                W1(i).MmaxXXglobal = W1(i).MmaxXXlocal
                W1(i).VmaxXXglobal = W1(i).VmaxXXlocal

                W1(i).MmaxYYglobal = W1(i).MmaxYYlocal
                W1(i).VmaxYYglobal = W1(i).VmaxYYlocal

            Next

        End Sub

        ''' <summary>
        ''' Merges W2's local envelopes into W1's global envelopes index by index, so both lists
        ''' must hold the same facings in the same order. If W2 is shorter, the resulting exception
        ''' is swallowed and only the earlier indices are merged.
        ''' </summary>
        Public Sub SetGlobalEnvelope(ByRef W1 As List(Of SoilNailFacing), ByRef W2 As List(Of SoilNailFacing))

            If W1.Count = 0 Then Exit Sub
            Dim i As Integer = W1.Count - 1
            Try

                i = W1.Count - 1

                For i = 0 To W1.Count - 1

                    ConcreteCheck_PassMaxChecksToC1(W1(i).BM_CheckXXGlobal, W2(i).BM_CheckXXmax)
                    ConcreteCheck_PassMaxChecksToC1(W1(i).BM_CheckYYglobal, W2(i).BM_CheckYYmax)
                    ' The combined global check is folded after the per-axis globals are updated,
                    ' so it includes W2's values.
                    ConcreteCheck_PassMaxChecksToC1(W1(i).BM_CheckGlobal, W1(i).BM_CheckXXGlobal)
                    ConcreteCheck_PassMaxChecksToC1(W1(i).BM_CheckGlobal, W1(i).BM_CheckYYglobal)

                    W1(i).MmaxXXglobal = Math.Max(W1(i).MmaxXXglobal, W2(i).MmaxXXlocal)
                    W1(i).VmaxXXglobal = Math.Max(W1(i).VmaxXXglobal, W2(i).VmaxXXlocal)

                    W1(i).MmaxYYglobal = Math.Max(W1(i).MmaxYYglobal, W2(i).MmaxYYlocal)
                    W1(i).VmaxYYglobal = Math.Max(W1(i).VmaxYYglobal, W2(i).VmaxYYlocal)

                Next

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Writes a wrapper element named GENNAME with ID="list" that holds one SoilNailFacing
        ''' element per item, numbered 0, 1, 2 in list order. The reader ignores these IDs and keeps
        ''' document order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef x As XmlWriter, ByRef SL As List(Of SoilNailFacing), ByRef GENNAME As String)
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("ID", "list")
            '---------------------------------------------
            Dim ID As Integer = -1
            For Each s In SL
                ID += 1
                s.WriteToXML(x, ID)
            Next
            '---------------------------------------------
            x.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Writes the facing's scalar fields as text, its surface line as a SurfaceLine element,
        ''' then the stage count and one StageData element per stage. These element names are the
        ''' ones ReadFromXML matches.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)

            x.WriteStartElement("SoilNailFacing")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("Name", Name)
            x.WriteElementString("SlabIndex", SlabIndex)


            x.WriteElementString("ReferenceRight", ReferenceRight)


            x.WriteElementString("Type", Type)
            x.WriteElementString("ActivationType", ActivationType)
            x.WriteElementString("IsPermanent", IsPermanent)

            L.WriteToXML(x, "Points", "SurfaceLine")


            Dim i, N As Integer

            ' StagesNumber holds the upper bound, not the count. Three stages are written as 2,
            ' followed by StageData elements numbered 0, 1 and 2.
            N = IsActive.GetUpperBound(0)
            x.WriteElementString("StagesNumber", N)
            ResetStages(N)

            For i = 0 To N

                x.WriteStartElement("StageData")
                x.WriteAttributeString("Number", i)
                x.WriteElementString("IsActive", IsActive(i))
                x.WriteElementString("CustomEL", CustomEL(i))
                x.WriteElementString("IncludeInShearCap", IncludeInShearCap(i))
                x.WriteEndElement()

            Next


            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Replaces the list's contents with one new facing for each SoilNailFacing node in x.
        ''' Nodes with other names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef x As XmlNodeList, ByRef SL As List(Of SoilNailFacing))

            SL.Clear()

            For Each XNODE As XmlNode In x

                Dim NAME As String = XNODE.LocalName

                Select Case NAME
                    Case "SoilNailFacing"
                        Dim S As New SoilNailFacing(0)
                        S.ReadFromXML(XNODE)
                        SL.Add(S)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Child elements are matched by name in any order, and unknown ones are ignored. Values
        ''' are converted implicitly from their text.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As XmlNode)

            For Each XNODE As XmlNode In x1.ChildNodes

                Dim NAME As String = XNODE.LocalName

                Select Case NAME

                    Case "Name"
                        Name = XNODE.InnerText
                    Case "SlabIndex"
                        SlabIndex = XNODE.InnerText


                    Case "ReferenceRight"
                        ReferenceRight = XNODE.InnerText
                    Case "Type"
                        Type = XNODE.InnerText

                    Case "ActivationType"
                        ActivationType = XNODE.InnerText
                    Case "IsPermanent"
                        IsPermanent = XNODE.InnerText

                    Case "SurfaceLine"

                        ' A fresh SurfaceLine replaces L, and the drawing and reinforcement lines
                        ' are regenerated from it against Project3D. A failure there is ignored so
                        ' loading continues.
                        L = New SurfaceLine

                        L.ReadFromXML(XNODE)
                        Try
                            GenerateDrawingLine(Project3D)
                            GenerateReinforcementLines(Project3D)
                        Catch ex As Exception

                        End Try


                    Case "StagesNumber"
                        Dim N = CInt(XNODE.InnerText)
                        ' The stage arrays are set up for N when StagesNumber is read. The writer
                        ' places this element before all StageData elements that index into those
                        ' arrays.
                        ResetStages(N)
                    Case "StageData"

                        ' Each StageData entry goes into the slot named by its Number attribute,
                        ' not by its position.
                        Dim iStage = CInt(XNODE.Attributes("Number").Value)


                        For Each XC As XmlNode In XNODE.ChildNodes
                            Select Case XC.LocalName
                                Case "IsActive"
                                    IsActive(iStage) = XC.InnerText
                                Case "CustomEL"
                                    CustomEL(iStage) = XC.InnerText
                                Case "IncludeInShearCap"
                                    IncludeInShearCap(iStage) = XC.InnerText
                            End Select
                        Next


                End Select
            Next


        End Sub

        Public Shared Function SoilNailFacingsToString(ByRef MyVER As Double, ByRef S As List(Of SoilNailFacing), ByRef DIVS As String) As String
            Dim S1 As String = Nothing

            If MyVER >= 9.04 Then

                S1 = S1 & "*START SOIL NAIL FACING DATA" & vbCrLf
                Dim Ncount As Integer
                Ncount = S.Count - 1
                S1 = S1 & Ncount & vbCrLf
                Dim i As Integer
                For i = 0 To Ncount
                    S1 = S1 & S(i).ToString(DIVS, MyVER)
                Next
                S1 = S1 & "*END SOIL NAIL FACIGN DATA" & vbCrLf

                SoilNailFacingsToString = S1

            Else
                'NOT IMPLEMENTED FOR OLDER VERSIONS
            End If

        End Function

        ''' <summary>
        ''' Reads the block SoilNailFacingsToString writes, with n as a cursor into e that each
        ''' GetTextToCharNew call and each facing's FromString move forward. The first and last
        ''' reads consume the markers without checking them. The count token is the upper index, so
        ''' NC = 2 reads three facings and -1 reads none. Below 9.04 the list is only cleared and n
        ''' is left unchanged.
        ''' </summary>
        Public Shared Sub SoilNailFacingsFromString(ByRef e As String, ByRef n As Integer, ByRef MyVER As Double, ByRef S As List(Of SoilNailFacing), ByRef DIVS As String)


            S.Clear()
            Dim ST As String = Nothing
            If MyVER >= 9.04 Then

                ST = GetTextToCharNew(e, n)

                Dim i As Integer, NC As Integer
                ' The token is converted implicitly to Integer.
                NC = GetTextToCharNew(e, n)
                If NC >= 0 Then
                    For i = 0 To NC
                        S.Add(New SoilNailFacing(0))
                        S(i).FromString(e, DIVS, MyVER, n)
                    Next
                End If

                ST = GetTextToCharNew(e, n)

            Else
                'NOT IMPLEMENTED FOR OLDER VERSIONS
            End If

        End Sub
    End Class
    ''' <summary>
    ''' Bundles what one automatic sliding-surface search case uses: two sliding surfaces, three
    ''' custom surface lines, stage MyN, the design section and soil code, boring and soils, search
    ''' settings, a point grid, ground profile arrays and a 3D Y range. Calculated starts False and
    ''' Indx starts at 0.
    ''' </summary>
    Public Class AutoSlopeSlidingSurfaceSet
        Public MySur As New SlidingSurface
        Public SF As New SlidingSurface
        Public CustomSL1 As New SurfaceLine
        Public CustomSL2 As New SurfaceLine
        Public CustomSLINIT As New SurfaceLine
        Public MyN As Integer
        Public DS As DesignSection
        Public tempUserCode As General_SoilCode
        Public DR_Side As Integer
        Public MyB As Boring
        Public MySoils As List(Of Soil)
        Public SL As SlopeSearch
        Public Windex As Integer
        Public SLP(,) As SlopePoint
        Public UserSoilCase1 As Integer
        Public Xground() As Double
        Public Zground() As Double
        Public UseSlopeCodeB As Boolean
        Public y3Dmin As Double
        Public y3Dmax As Double
        Public MyFRM As FormMainNew
        Public Indx As Integer = 0
        Public Calculated As Boolean = False
    End Class
    ''' <summary>
    ''' Results for one grid point. The two Exists flags record whether each factor was computed,
    ''' since a default of 0 cannot be told apart from a real result.
    ''' </summary>
    Public Structure SlopePoint
        Dim X As Double
        Dim Y As Double
        Dim FSslide As Double
        Dim FSrot As Double
        Dim FSslideExists As Boolean
        Dim FSrotExists As Boolean
    End Structure
    ''' <summary>
    ''' Settings for a slope stability search, held as a value type so an assignment copies every
    ''' field.
    ''' </summary>
    Public Structure SlopeSearch
        Dim Type As Integer

        Dim nIter As Integer
        Dim TOL As Double

        Dim xL As Double
        Dim xR As Double
        Dim nX As Integer

        Dim yT As Double
        Dim yB As Double
        Dim nY As Integer

        Dim Rotation As Double

        Dim Xc As Double
        Dim Yc As Double

        Dim DXX As Double
        Dim DZZ As Double

        Dim UseUserSurface As Boolean
        '--------------------------------

        Dim UseExactRadius As Boolean

        Dim R_StartType As Integer
        Dim Rs_FromBot As Double
        Dim Rs_FromSub As Double

        Dim R_Start As Double

        Dim R_FinType As Integer
        Dim Rf_StrP As Double
        Dim Rf_EL As Double
        Dim R_Fin As Double

        Dim nR As Integer


        '---------------------------------
        Dim UseRadiiPoints As Boolean
        Dim RPstart As Dpoint
        Dim RPfinish As Dpoint


        '---------------------------------
        Dim IncludeAct As Boolean
        Dim IncludePas As Boolean

        Dim A_act As Double
        Dim A_pas As Double

        Dim Sweep_Act As Double
        Dim Sweep_Pas As Double

        Dim Sweep_ActUse As Boolean
        Dim Sweep_PasUse As Boolean

        Dim Sweep_ActN As Integer
        Dim Sweep_PasN As Integer

        Dim VER_Type As Integer
        Dim VER_Ndiv As Integer

        Dim SUP_Type As Integer
        Dim SOILREINF_TYPE As Integer

        Dim UseWallShear As Boolean 'NO USED IN SOIL NAIL CALCULATIONS
        Dim UseWallVult As Boolean  'NO USED IN SOIL NAIL CALCULATIONS

        Dim DX As Double
        Dim nMIN As Double


        Dim L3D_Type As Integer
        Dim L3D_Ymin As Double
        Dim L3D_Yplus As Double

        Dim CenterSearchMethod As Integer
        '0 Vertical Search
        '1 Radial Search

        Dim UseSingleRadius As Boolean
        Dim rSingle As Double


        Dim Option_IncreaseBaseShearDueToTiebacks As Boolean

        Dim MP_mEXP As Double
        Dim MP_vEXP As Double
        Dim MP_FSinitial As Double
        Dim MP_LamdaZero As Double
        Dim MP_ApplyForceCorrectionsForNails As Boolean

        Dim TYPE_MP_INTER_FUNCTION As Integer '0 = half sine, 1= full sine

        Dim DetectPath As DetectionPath
        Dim DetectPathR As DetectionPath
        Dim DetectPath_AutoL As DetectionPath
        Dim DetectPath_AutoR As DetectionPath

        Dim UseTensionCrack As Boolean
        Dim Crack_FillWithWater As Boolean
        Dim Crack_Depth As Double
        Dim Crack_Auto As Boolean

        Dim UseBlockAnalysis As Boolean
        Dim BL_PT1 As Dpoint
        Dim BL_PT2 As Dpoint
        Dim BL_Ndiv As Integer

        Dim UseCustomSoilCode As Boolean
        Dim SoilCode_Index As Integer
        Dim SoilCode_Case As Integer

        Dim SoilNails_UseQskinTests As Boolean

        Dim SoilNails_CalculateMobilizationFromIteration As Boolean
        Dim SoilNails_MobilizationInteractionFactor As Double
        Dim SoilsNails_MinMobilizationFactor As Double

        Dim IncludeWallPulloutResistance As Boolean

        Dim AUTO_Use As Boolean
        Dim AUTO_DXi As Double
        Dim AUTO_DYi As Double
        Dim AUTO_nP As Integer

        Dim AUTO_XLmin As Double
        Dim AUTO_XLmax As Double
        Dim AUTO_XRmin As Double
        Dim AUTO_XRmax As Double

        Dim AUTO_MaxIter As Integer

        Dim ForceTolerance As Double
        Dim ExamineForceTol As Boolean

        Dim AUTO_MultiSurface As Boolean
        Dim AUTO_MultiThread As Boolean

        Dim UseFactorForTiebackShear As Boolean
        Dim FactorTiebackShear As Double
        Dim IgnoreTiebackNormalAtWall As Boolean
        Dim UseAvailableNailShearMethod As Boolean

        Dim LimitNegativeAngle As Boolean
        Dim ForceUltimateWallShear As Boolean
        Dim NegAngLim As Double
        Dim LimitAngleSmall As Boolean
        Dim PosAngLim As Double
        ''USeWave
        Dim UseWavePressures As Boolean
        Dim UseRu As Boolean
        Dim Ru As Double

        Dim HoekBrownMode As Integer

        'Angle Constraints for search optimization
        Dim AngleConstraintsEnabled As Boolean
        Dim MinAngle As Double
        Dim MaxAngle As Double

        'Advanced Auto Search Options
        Dim AutoSearchAlgorithm As Integer
        Dim UseSoftLayerExploration As Boolean

        'Wave on Surface Options
        Dim UseWavePressuresOnSurface As Boolean
        Dim WaveSurfaceAdjustmentFactor As Double  'Factor to reduce wave distribution on surface

        Dim DrivingSideMode As Integer

    End Structure
    ''' <summary>
    ''' Arrays for one trial surface plus its factor of safety results, with flags saying whether
    ''' each factor was found. Because this is a structure holding arrays, assigning it copies only
    ''' the array references, so both copies share and modify the same array data.
    ''' </summary>
    Public Structure SlopeSurface

        Dim DR_Side As Integer

        Dim xs() As Double
        Dim ys() As Double
        Dim c() As Double
        Dim fr() As Double
        Dim xt() As Double
        Dim ytL() As Double
        Dim ytR() As Double

        Dim r() As Double
        Dim ub() As Double
        Dim ut() As Double

        Dim st() As Double
        Dim sve() As Double

        Dim Pn() As Double
        Dim Tn() As Double

        Dim rs() As Double

        Dim Narm() As Double
        Dim fra() As Double
        Dim ca() As Double

        Dim an() As Double

        Dim Tr() As Double

        Dim TrSupU() As Double


        Dim Nr() As Double

        Dim Ln() As Double

        Dim Wn() As Double

        Dim PySUP() As Double
        Dim PxSUP() As Double

        Dim UbF() As Double 'No UBF in negative is calculated toward the slope
        Dim UtF() As Double 'No UBF in negative is calculated toward the slope

        Dim UlF() As Double
        Dim UlR() As Double 'NEGATIVE IS DRIVING

        Dim DT() As Double
        Dim DP() As Double


        ''8/20/2020
        Dim Qy() As Double
        Dim Qx() As Double

        Dim FSrotExists As Boolean
        Dim FSslideExists As Boolean

        Dim FSrot As Double
        Dim FSslide As Double

        Dim SumForceDP As Double

        Dim DetectPath() As DetectionPath

    End Structure

End Module
End Namespace
