' Transfers loads between neighbouring walls of a design section when one wall impacts another.
' For each stage, the pairwise CalculateImpactStresses asks SteppedWalls_ImpactFactor which of two
' adjacent walls impacts and by what factor. It records the impacting wall's index per stage in
' ImpactWindex1 and reruns CalculateStage for the other wall. The list overload walks the walls in
' WallN and runs that pairwise check with each one's left and right neighbour.
' SetImpactStresses_MyWToW2 turns the impacting wall's reactions below excavation into a
' triangular load with a top, bottom and peak value, and reads a base stress and its x position.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Static
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Public
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Water
Imports DEEPEX2014.MOD_ResMod
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODmaterials
Imports DEEPEX2014.MOD_ScratchWriter
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator


        ''' <summary>
        ''' Outputs are returned through the ByRef arguments Ztop, Zbot, Pbot, qBaseNet and xBase.
        ''' Any exception is swallowed, so outputs keep whatever was set before the failure. A
        ''' DR_SIDE other than 1 or -1 leaves PSumJ at zero and Ztop, Zbot and Pbot unchanged.
        ''' </summary>
        Public Shared Sub SetImpactStresses_MyWToW2(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef W2 As WallResults, ByRef ST As Stage, ByRef DR_SIDE As Integer, ByRef ImpactF As Double, ByRef Ztop As Double, ByRef Zbot As Double, ByRef Pbot As Double, ByRef qBaseNet As Double, ByRef xBase As Double, ByRef Winst As WallInstance, ByRef STageLoaded As Stage)
            ' Resultant of the impacting wall's reactions from the excavation level of slice MyN
            ' down to the last element, integrated over elevation.
            Dim PSumJ As Double
            Try
                '====================================================================
                Dim d1 As Double
                Dim d2 As Double
                Dim d5 As Double
                Dim PSIwall As Double
                '=====================================================================
                If DR_SIDE = 1 Then
                    'remove point load effect
                    For i = MyW.RES.iExc(MyN) To MyW.SpLI.GetUpperBound(0) - 1
                        ' Trapezoid rule over one element, using the J-end reaction of element i
                        ' and the I-end reaction of element i+1. For example, reactions 10 and 6
                        ' over elevations 5 and 4 add (10+6)*1/2 = 8.
                        PSumJ += (MyW.SpLJ(i).R(MyN) + MyW.SpLI(i + 1).R(MyN)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2
                    Next
                    '=====================================================================================================
                    'CHECK FOR USER ENTERED BASE STRESS
                    Try
                        'user enetred base stress
                        qBaseNet = MyW.SvR(MyW.RES.iExc(MyN), MyN)
                        'the nth slice of the design wall,: to find where to apply it to the section
                        xBase = MyW.RES.x + Winst.W
                    Catch ex As Exception
                        ' If the stress lookup throws, for example on an index out of range, the
                        ' base stress is zero and xBase keeps its incoming value.
                        qBaseNet = 0
                    End Try
                    'CHECK FOR USER ENTERED BASE STRESS
                    '=====================================================================================================
                End If
                ' Mirror of the case above: right-side reactions and the left vertical stress are
                ' used, and the base sits at Winst.W without the RES.x offset.
                If DR_SIDE = -1 Then
                    'remove point load effect
                    For i = MyW.RES.iExc(MyN) To MyW.SpRJ.GetUpperBound(0) - 1
                        PSumJ += (MyW.SpRJ(i).R(MyN) + MyW.SpRI(i + 1).R(MyN)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2
                    Next
                    '=====================================================================================================
                    'CHECK FOR USER ENTERED BASE STRESS
                    Try
                        'user enetred base stress
                        qBaseNet = MyW.SvL(MyW.RES.iExc(MyN), MyN)
                        'the nth slice of the design wall,: to find where to apply it to the section
                        xBase = Winst.W
                    Catch ex As Exception
                        qBaseNet = 0
                    End Try
                    'CHECK FOR USER ENTERED BASE STRESS
                    '=====================================================================================================

                End If
                '=======================================
                Dim iExc As Integer = Find_iExc(MyW, ST)
                ' Clamped to 0..Nd so that RES.EL is never indexed outside the wall's nodes.
                iExc = Math.Max(iExc, 0)
                iExc = Math.Min(iExc, MyW.Nd)
                Dim ELsect As Double = MyW.RES.EL(iExc)
                d1 = ELsect - ST.WallBottomActive
                ' A floor of 0.1 keeps d2 positive, so the divisions below cannot blow up when the
                ' excavation is at or below the active wall bottom.
                d1 = Math.Max(d1, 0.1)
                d2 = d1
                ' Peak of a triangle whose area equals PSumJ*ImpactF over height d2. For example,
                ' PSumJ=50, d2=10 and ImpactF=0.5 give d5=2*50/10*0.5=5, and the area is
                ' 0.5*5*10=25=50*0.5.
                d5 = 2.0# * PSumJ / d2 * ImpactF
                '-------------------------------------
                PSIwall = d5 / d2
                '---------------------------------------
                Select Case DR_SIDE
                    Case -1
                        ' The load starts at the lower of the loaded stage's active wall top and
                        ' its ground surface on the side facing the impacting wall, then extends
                        ' d2 down.
                        Dim temp As Double = Math.Min(STageLoaded.WallTopActive, STageLoaded.GetSurfaceELleft)
                        Ztop = temp
                        Zbot = temp - d2

                        'sum of I's
                        Pbot = d5
                    ' The right side gets the same depth range but a negative peak, so the load
                    ' points the other way.
                    Case 1
                        Dim temp As Double = Math.Min(STageLoaded.WallTopActive, STageLoaded.GetSurfaceELright)
                        Ztop = temp
                        Zbot = temp - d2
                        'sum of I's
                        Pbot = -d5
                End Select
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Runs the pairwise impact check for every wall listed in WallN against its left neighbour
        ''' (Windex-1, Windex) and its right neighbour (Windex, Windex+1). A pair shared by two
        ''' listed walls is processed once for each.
        ''' </summary>
        Public Shared Sub CalculateImpactStresses(ByVal nCurrentCode As Integer, ByRef MySP As List(Of Support), ByRef tempSoils As List(Of Soil), ByRef tempInfo As ProjectInformation, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef ImpactWindex1() As Integer, ByRef DSindex As Integer, ByRef TXT_MSG As System.Windows.Forms.TextBox, ByRef PBAR As System.Windows.Forms.ProgressBar, ByRef PBARbase As Integer, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef MyFRM As FormMainNew, ByRef OptRecalcWaterAndSoilStressesB As Boolean, ByRef OptUseDistributionAngle As Integer, ByRef WallN As List(Of Integer), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim nWalls As Integer = DS.GetNumberOfWalls
            ' Marked per visited wall; it is not read again in this method.
            Dim WallDone(nWalls) As Boolean
            Dim I As Integer = -1

            ' The counter starts at -1 and is incremented first, so the first pass handles
            ' WallN(0).
            Do Until I > nWalls
                I += 1
                ' Ends the whole Sub as soon as WallN is exhausted, even though the loop bound
                ' nWalls may be larger.
                If I > WallN.Count - 1 Then Exit Sub
                'the removed wall index
                Dim Windex As Integer = WallN(I)
                WallDone(Windex) = True
                Dim WindexLeft As Integer = Windex - 1
                Dim WindexRight As Integer = Windex + 1

                ' The neighbouring wall is passed as WindexL and the listed wall as WindexR, so
                ' the overload checks which of the two impacts the other.
                If Not WindexLeft < 0 Then CalculateImpactStresses(nCurrentCode, MySP, tempSoils, tempInfo, tempUserCode, DS, TXT_Up, ImpactWindex1, DSindex, TXT_MSG, PBAR, PBARbase, UseCustomLineMode,
                    MySpaceS, MyFRM, OptRecalcWaterAndSoilStressesB, OptUseDistributionAngle, WindexLeft, Windex, MyScratch, P3)
                ' Here the listed wall becomes WindexL and its right neighbour WindexR, provided
                ' that index is not past nWalls.
                If Not WindexRight > nWalls Then CalculateImpactStresses(nCurrentCode, MySP, tempSoils, tempInfo, tempUserCode, DS, TXT_Up, ImpactWindex1, DSindex, TXT_MSG, PBAR, PBARbase, UseCustomLineMode,
                    MySpaceS, MyFRM, OptRecalcWaterAndSoilStressesB, OptUseDistributionAngle, Windex, WindexRight, MyScratch, P3)
            Loop

        End Sub
        ''' <summary>
        ''' For each stage, decides between walls WindexL and WindexR which one impacts, then
        ''' recalculates the impacted wall's stage with the impacting wall's index. Stages where the
        ''' factor is not positive are left untouched and keep -1 in ImpactWindex1.
        ''' </summary>
        Public Shared Sub CalculateImpactStresses(ByVal nCurrentCode As Integer, ByRef MySP As List(Of Support), ByRef tempSoils As List(Of Soil), ByRef tempInfo As ProjectInformation, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef ImpactWindex1() As Integer, ByRef DSindex As Integer, ByRef TXT_MSG As System.Windows.Forms.TextBox, ByRef PBAR As System.Windows.Forms.ProgressBar, ByRef PBARbase As Integer, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef MyFRM As FormMainNew, ByRef OptRecalcWaterAndSoilStressesB As Boolean, ByRef OptUseDistributionAngle As Integer, ByVal WindexL As Integer, ByVal WindexR As Integer, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim ImpactF As Double = 0.0#
            Dim ImpactLeftSide As Boolean
            ' Resized to GetNumberOfStages+1 entries, matching the inclusive loop below. ReDim
            ' discards the contents of the caller's array because it is passed ByRef.
            ReDim ImpactWindex1(DS.GetNumberOfStages)
            Dim d1 As Double
            Dim MSG As String
            Dim xmlRES As MyXML_Result = New MyXML_Result
            '=========================================================================================
            'Fill ImpactWindex1 - the Wall index of the impacting wall, found by stage index, for each stage. I think this is going to be used to retrieve stresses from each section
            'just found out it is USED TO GET THE DISPLACEMENTS OF THE IMPACTING WALL
            '=========================================================================================
            For i = 0 To DS.GetNumberOfStages()
                ImpactWindex1(i) = -1
                ImpactF = 0.0#
                ' Reset before each call so every stage starts from the left-impacts default,
                ' whatever the previous stage returned.
                ImpactLeftSide = True
                MSG = vbCrLf
                ' Returns the impact factor and sets ImpactLeftSide and MSG through its ByRef
                ' arguments. MSG starts as a line break and is written to the scratch output only
                ' when impact occurs.
                ImpactF = SteppedWalls_ImpactFactor(i, DS.Staging(WindexL).MyWall, DS.Staging(WindexR).MyWall, DS.Staging(WindexL).S(i), DS.Staging(WindexR).S(i), ImpactLeftSide, MSG, MySpaceS, False, xmlRES, P3.GeneralInfo)
                If ImpactLeftSide And ImpactF > 0 Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
                    ImpactWindex1(i) = WindexL

                    ' Clearing this flag makes CalculateStage rebuild the impacted wall's springs
                    ' instead of reusing ones from the earlier run without impact.
                    DS.Staging(WindexR).S(i).SpringIsCalculated = False
                    ' The impacted wall's index is passed to CalculateStage as a Double.
                    d1 = WindexR
                    CalculateStage(i, DS.Staging(WindexR).Wres, DS.Staging(WindexR).S(i), DS.Supports, DS.Water(WindexR, i), P3.Borings(DS.BoringIndex), tempInfo, d1, tempSoils, tempUserCode, DS, TXT_Up, _
                    ImpactWindex1(i), DSindex, TXT_MSG, PBAR, PBARbase, UseCustomLineMode, MyFRM, OptRecalcWaterAndSoilStressesB, OptUseDistributionAngle, DS.Staging(WindexR).MyWall, DS.GetWallSection(WindexR, P3), MyScratch, P3)

                    ' With multiple codes, the current code is flagged with 0 for spring analysis
                    ' or -1 for conventional analysis. Neither is set if both modes are off.
                    If DS.Staging(WindexR).S(i).UseMultipleCodes Then
                        If DS.UseSprings Then
                            DS.Staging(WindexR).S(i).Mult_CodesIsIncludedSet(nCurrentCode, 0)
                        ElseIf DS.UseConventional Then
                            DS.Staging(WindexR).S(i).Mult_CodesIsIncludedSet(nCurrentCode, -1)
                        End If
                    End If

                End If
                ' Mirror case: the right wall impacts, so the left wall's stage is recalculated
                ' with WindexR as the impacting index.
                If Not ImpactLeftSide And ImpactF > 0 Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
                    DS.Staging(WindexL).S(i).SpringIsCalculated = False
                    d1 = WindexL
                    ' Recorded before the recalculation; CalculateStage below receives WindexR
                    ' directly, which is the same value.
                    ImpactWindex1(i) = WindexR

                    CalculateStage(i, DS.Staging(WindexL).Wres, DS.Staging(WindexL).S(i), DS.Supports, DS.Water(WindexL, i), P3.Borings(DS.BoringIndex), tempInfo, d1, tempSoils, tempUserCode, DS, TXT_Up, _
                    WindexR, DSindex, TXT_MSG, PBAR, PBARbase, UseCustomLineMode, MyFRM, OptRecalcWaterAndSoilStressesB, OptUseDistributionAngle, DS.Staging(WindexL).MyWall, DS.GetWallSection(WindexL, P3), MyScratch, P3)

                    If DS.Staging(WindexL).S(i).UseMultipleCodes Then
                        If DS.UseSprings Then
                            DS.Staging(WindexL).S(i).Mult_CodesIsIncludedSet(nCurrentCode, 0)
                        ElseIf DS.UseConventional Then
                            DS.Staging(WindexL).S(i).Mult_CodesIsIncludedSet(nCurrentCode, -1)
                        End If
                    End If

                End If
            Next

        End Sub
    End Class
End Module
End Namespace
