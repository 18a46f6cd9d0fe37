' Turns one design section's staging data into report text: a grid of water levels for each stage
' and wall, and lists of plain sentences that describe the analysis assumptions of one stage on
' one wall. Generate_StageAssumptionsDetailedList drives the lists. It picks the requested stage
' from the chosen wall and from wall 0, then appends the output of the helper builders in a fixed
' order, gated by the UseConventional and UseSprings switches and by the wall index. Each helper
' maps integer mode and method codes on the stage, or class-level switches, to fixed sentences.
' Staging(0), the first wall, supplies the ground water, stage names and custom surface used for
' every wall.
#Region "Imports"

Imports DEEPEX2014.modProgressBar
Imports System.IO
Imports System.Windows.Forms
Imports Networker
Imports System.Net.Http
Imports System.Text.Json
Imports DEEPEX2014.MOD_StageHolders


#End Region


Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

        ''' <summary>
        ''' Builds a string grid with rows as labels and columns as stages. Rows 0–3 hold name,
        ''' water mode, custom-surface flag and lining flag, then two rows (left and right level)
        ''' for each wall. Columns 0 and 1 hold labels and each stage takes one column from 2 on.
        ''' Example: NF=1 and NW=2 give ReDim (7,4), which is 8 rows (4 headers plus 2 walls × 2)
        ''' and 5 columns (2 label columns plus 3 stages).
        ''' </summary>
        Function Generate_WaterTableLevelTables() As String(,)
            Dim NW As Integer = GetNumberOfStages()
            Dim NF As Integer = GetNumberOfWalls()
            Dim iR, k As Integer
            Dim MyTable(,) As String
            ' The loops run 0 To NF and 0 To NW, so NF+1 walls and NW+1 stages are stored. The
            ' bounds hold exactly that many rows and columns, with nothing to spare.
            ReDim MyTable((NF + 1) * 2 + 3, NW + 1 + 1)
            MyTable(0, 0) = "Stage"
            MyTable(1, 0) = "Analysis"
            MyTable(2, 0) = "Custom"
            MyTable(3, 0) = "Lining"

            MyTable(0, 1) = "Name"
            MyTable(1, 1) = "Method"
            MyTable(2, 1) = "Surface"
            MyTable(3, 1) = "Seal"
            ' The row cursor starts at the last header row, so the first wall's Left row lands at
            ' row 4.
            iR = 3
            For k = 0 To NF

                iR = iR + 1
                ' Wall labels are 1-based, so index k=0 prints as "@Wall 1".
                MyTable(iR, 0) = "@Wall " & k + 1
                MyTable(iR, 1) = "Left (" & ProjectInfo.UnitL & ")"
                iR = iR + 1
                MyTable(iR, 0) = "@Wall " & k + 1
                MyTable(iR, 1) = "Right (" & ProjectInfo.UnitL & ")"
            Next

            ' Brackets are needed because VB is case-insensitive and iS would otherwise read as
            ' the Is keyword.
            Dim [iS] As Integer
            For i = 0 To NW
                ' Stage i goes in column i+2, after the two label columns.
                [iS] = i + 2
                ' The stage name, mode and flags always come from wall 0's stage list, even when
                ' there are several walls.
                MyTable(0, [iS]) = Staging(0).S(i).Name
                MyTable(1, [iS]) = ReturnWaterAnalysisModeString(Staging(0).S(i))


                If Staging(0).S(i).Water.UseCustomSurface = True Then
                    MyTable(2, [iS]) = "Yes"
                Else
                    MyTable(2, [iS]) = "No"

                End If
                If Staging(0).S(i).Water.UseLining = True Then
                    MyTable(3, [iS]) = "Yes"
                Else
                    MyTable(3, [iS]) = "No"
                End If
                Dim t1, t2 As Double
                Dim UseC As Boolean = Staging(0).S(i).Water.UseCustomSurface
                ' The row cursor is reset for every stage column so the values line up with the
                ' wall labels written in the first loop.
                iR = 3
                For ik = 0 To NF
                    If UseC = True Then
                        ' With a custom surface, every wall reads wall 0's stage surface. The left
                        ' level is taken at each wall's own X. The right level is taken at the X
                        ' of the first point of each wall's own right surface for that stage.
                        t1 = Staging(0).S(i).Water.CustomSurface.Y_Surface(Staging(ik).MyWall.X)
                        t2 = Staging(0).S(i).Water.CustomSurface.Y_Surface(Staging(ik).S(i).SurfaceR(0).X)
                    Else
                        ' Without a custom surface, each wall uses its own stage water elevations:
                        ' Z on the left and Zexc on the right.
                        t1 = Staging(ik).S(i).Water.Z
                        t2 = Staging(ik).S(i).Water.Zexc
                    End If
                    iR = iR + 1
                    ' The rounded Double is stored in a String cell through implicit conversion.
                    ' For example, 12.34567 is stored as the text of 12.346.
                    MyTable(iR, [iS]) = Math.Round(t1, 3)
                    iR = iR + 1
                    MyTable(iR, [iS]) = Math.Round(t2, 3)

                Next

            Next

            Return MyTable
        End Function
        ''' <summary>
        ''' Returns a short label for the stage's water mode. Modes 1–4 have Italian text when
        ''' LangNumber is 1 and switch to a lining variant when UseLining is set. Modes 5–8 have one
        ''' English label. Any other mode returns an empty string. The stage is only read, even
        ''' though it is passed ByRef.
        ''' </summary>
        Function ReturnWaterAnalysisModeString(ByRef ST As MOD_StageClass.Stage) As String
            ReturnWaterAnalysisModeString = ""
            Select Case ST.Water.Mode
                Case 1
                    If LangNumber = 1 Then
                        ReturnWaterAnalysisModeString = "Idrostatico"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "Idrost.+tampone"
                    Else
                        ReturnWaterAnalysisModeString = "Hydrostatic"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "Hydrost.+lining"
                    End If
                Case 2
                    If LangNumber = 1 Then
                        ReturnWaterAnalysisModeString = "Flusso 1D"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "No flusso, usare tampone"
                    Else
                        ReturnWaterAnalysisModeString = "Simple flow"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "No flow, lining used."
                    End If
                Case 3
                    If LangNumber = 1 Then
                        ReturnWaterAnalysisModeString = "Flownet"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "Flownet (no tampone in an. classica)"
                    Else
                        ReturnWaterAnalysisModeString = "Flownet"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "Flownet (No lining-classic)"
                    End If
                Case 4
                    If LangNumber = 1 Then
                        ReturnWaterAnalysisModeString = "Pressioni utente"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "Press. utente, tampone"
                    Else
                        ReturnWaterAnalysisModeString = "User-Tab"
                        If ST.Water.UseLining = True Then ReturnWaterAnalysisModeString = "User press., lining"
                    End If
                Case 5
                    ReturnWaterAnalysisModeString = "Balanced"
                Case 6
                    ReturnWaterAnalysisModeString = "Balanced+T (DB33/T 1008-2014)"
                Case 7
                    ReturnWaterAnalysisModeString = "Unconfined"
                Case 8
                    ' The transient label embeds the duration rounded to 3 decimals, e.g. 2.5
                    ' gives "Transient 2.5 days".
                    ReturnWaterAnalysisModeString = "Transient " & Math.Round(ST.Water.TransientDuration, 3) & " days"
            End Select
        End Function
        ''' <summary>
        ''' MyN is the stage index and iW the wall index. The order in which lines are added fixes
        ''' the report order: heading, inclination, conventional block, nonlinear block, seismic,
        ''' water, surcharges (wall 0 only), deadman factor, reinforcement factors. Both parameters
        ''' are only read.
        ''' </summary>
        Function Generate_StageAssumptionsDetailedList(ByRef MyN As Integer, ByRef iW As Integer) As List(Of String)
            Generate_StageAssumptionsDetailedList = New List(Of String)
            Dim ST, ST0 As MOD_StageClass.Stage
            Dim MyInfo As MODprojectInfo.ProjectInformation
            Dim GWT As MODwater.GroundWater
            With Staging(iW)
                ' ST is the requested stage on the requested wall, and most helpers describe this
                ' one.
                ST = .S(MyN)
            End With
            With Staging(0)
                ' ST0 is the same stage index on wall 0. It supplies the strip-load and elasticity
                ' settings used in the surcharge text.
                ST0 = .S(MyN)
            End With
            MyInfo = Me.ProjectInfo
            ' Groundwater unit weight is always taken from wall 0, whichever wall is being
            ' described.
            GWT = Staging(0).Water
            Dim [iN] As Integer = GetNumberOfWalls()
            Dim txt As String
            txt = "Stage assumptions for wall " & iW & ", " & Staging(iW).MyWall.Name
            Generate_StageAssumptionsDetailedList.Add(txt)
            ' The inclination line is written only for a wall that is inclined and not flagged
            ' UseRT_Wall. The beta label uses a 1-based wall number.
            If Staging(iW).MyWall.UseRT_Wall = False And Staging(iW).MyWall.WallIsInclined = True Then
                txt = "Wall is inclined at " & GREEK_BETA & "." & iW + 1 & "= " & Math.Round(Staging(iW).MyWall.BetaWall, 2) & " deg. from vertical."
                Generate_StageAssumptionsDetailedList.Add(txt)
            End If

            ' Conventional (limit equilibrium) runs add drainage state, beam method, driving
            ' pressure and resisting pressure descriptions, in that order.
            If UseConventional = True Then
                txt = "Model examined with the following conventional analysis assumptions:"
                Generate_StageAssumptionsDetailedList.Add(txt)
                Generate_StageAssumptionsDetailedList.Add(Generate_DrainedUndrainedDescription(ST))
                Generate_StageAssumptionsDetailedList.AddRange(Generate_BeamAnalysisAssumptionsList(ST))
                Generate_StageAssumptionsDetailedList.AddRange(Generate_LEM_DrivingPressureMethods(ST, iW, MyInfo, MyN))
                Generate_StageAssumptionsDetailedList.AddRange(Generate_LEM_ResistingPressureList(ST, iW))

            End If
            If UseSprings = True Then
                Generate_StageAssumptionsDetailedList.AddRange(Generate_NL_AssumptionsList(ST))
            End If
            Generate_StageAssumptionsDetailedList.AddRange(Generate_EQassumptionsDetailList(ST))
            Generate_StageAssumptionsDetailedList.AddRange(Generate_WaterPressureAssumptionsList(ST, GWT, MyInfo))
            ' Surcharge assumptions are listed only for the first wall, so with several walls they
            ' appear once rather than for each wall.
            If iW = 0 Then Generate_StageAssumptionsDetailedList.AddRange(Generate_SurchargeDetailedAssumptionList(ST0, ST))
            ' GetNumberOfWalls returns the highest wall index (see the 0 To NF loops above), so
            ' [iN] > 0 means at least two walls. Only then is the deadman interaction factor
            ' reported.
            If UseConventional And [iN] > 0 Then
                If Staging(iW).S(MyN).UsePassiveInteractionFactor = True Then
                    txt = "For deadman type conditions impact loads from deadman adjsusted x " & GREEK_ALPHA & ".wall." & iW + 1 & "= " & Math.Round(Staging(iW).S(MyN).DeadManInteractionFactor, 3) & "."
                    Generate_StageAssumptionsDetailedList.Add(txt)
                End If
            End If
            Generate_StageAssumptionsDetailedList.AddRange(Generate_MSE_ReinforcementFactors(ST, iW, MyN))
        End Function
        ''' <summary>
        ''' Returns an empty list when seismic effects are off. Otherwise it always lists the two
        ''' accelerations. Method, permeability, free-water and height lines follow only when UseFE
        ''' is False.
        ''' </summary>
        Function Generate_EQassumptionsDetailList(ByRef ST As MOD_StageClass.Stage) As List(Of String)
            Generate_EQassumptionsDetailList = New List(Of String)
            If ST.EQ_Use = True Then
                Generate_EQassumptionsDetailList.Add("Seismic effects considered with the following assumptions: ")
                Generate_EQassumptionsDetailList.Add("Design seismic acceleration in x direction, a.x= " & Math.Round(ST.EQ_ax, 3))
                Generate_EQassumptionsDetailList.Add("Design seismic acceleration in vertical direction, a.y= " & Math.Round(ST.EQ_ay, 3) & " +up")
                If Me.UseFE = False Then
                    ' A rigid wall gets the single Wood sentence in place of the method-specific
                    ' text. The permeability, hydrodynamic and height lines below are still added.
                    If ST.EQ_WallIsRigid = False Then
                        Select Case ST.EQ_Method
                            Case 0

                                Generate_EQassumptionsDetailList.Add("Seismic effects considered with semirigid approach, where " & GREEK_DELTA_CAP & ".eq = B x " & Mod_Math.GREEK_Sigma & ".v")
                                Generate_EQassumptionsDetailList.Add("with B= " & Math.Round(ST.EQ_B, 3))

                            Case 1
                                Generate_EQassumptionsDetailList.Add("Seismic effects considered with Richards-Shi method (expanded MO considering cohesion)")


                            Case 2
                                Dim tTXT As String = "None"


                                ' Only code index 1 has a name. Codes 0, 2 and any other leave
                                ' "None" in the sentence.
                                Select Case ST.EQ_CodeIndex
                                    Case 0

                                    Case 1
                                        tTXT = "ITA 08"

                                    Case 2

                                End Select
                                Generate_EQassumptionsDetailList.Add("Seismic pressures according to " & tTXT & " Building code.")


                            Case 3
                                Generate_EQassumptionsDetailList.Add("Seismic effects considered user defined rectangular pressures.")
                            Case 4
                                ' The lines for method 4 depend on the analysis switches.
                                ' Conventional without springs gives one sentence, and springs
                                ' give four lines that end with Ru. If neither switch is on, no
                                ' method line is written.
                                If UseConventional = True And UseSprings = False Then
                                    Generate_EQassumptionsDetailList.Add("Seismic effects considered with automatic Wood approach for rigid walls.")
                                End If
                                If UseSprings = True Then
                                    Generate_EQassumptionsDetailList.Add("Seismic effects considered with automatic Wood approach. Initial earthquake pressures start")
                                    Generate_EQassumptionsDetailList.Add("from Wood pressures (i.e. rigid walls), and progressively reduce towards Mononobe-Okabe")
                                    Generate_EQassumptionsDetailList.Add("based on additional wall displacement. With:")
                                    Generate_EQassumptionsDetailList.Add("Excess pore pressure parameter Ru= " & Math.Round(ST.EQ_Ru, 3))
                                End If

                            Case 5
                                If ST.EQ_UseCustomTrapezoid = True Then
                                    Generate_EQassumptionsDetailList.Add("Seismic effects considered with the Mononobe-Okabe method with user defined trapezoidal distribution.")
                                    Generate_EQassumptionsDetailList.Add("User defined percentage for MO trapezoidal pressures at top: " & Math.Round(ST.EQ_TrapTopPercent, 2) & "%)")
                                Else
                                    Generate_EQassumptionsDetailList.Add("Seismic effects considered with the Mononobe-Okabe method.")

                                End If


                            Case 6
                                If UseConventional = True And UseSprings = False Then
                                    Generate_EQassumptionsDetailList.Add("User defined earthquake pressures:")
                                End If
                                If UseSprings = True Then
                                    Generate_EQassumptionsDetailList.Add("Seismic pressures considered with user defined Wood limits in nonlinear analysis:")
                                End If


                                ' Displacements are rounded to one more decimal than the project's
                                ' force rounding.
                                Generate_EQassumptionsDetailList.Add("Top elevation " & Math.Round(ST.EQ_Ztop, 3) & ", " & GREEK_DELTA_CAP & ".eq = " & Math.Round(ST.EQ_Utop, ProjectInfo.RoundF + 1))
                                Generate_EQassumptionsDetailList.Add("Bottom elevation " & Math.Round(ST.EQ_Zbot, 3) & ", " & GREEK_DELTA_CAP & ".eq = " & Math.Round(ST.EQ_Ubot, ProjectInfo.RoundF + 1))
                                If UseSprings = True Then Generate_EQassumptionsDetailList.Add("Excess pore pressure parameter Ru= " & Math.Round(ST.EQ_Ru, 3))
                            Case 7
                                Generate_EQassumptionsDetailList.Add("Seismic effects considered with the following user defined pressures:")
                                ' Y is indexed with P's upper bound, so the elevation array must
                                ' have at least as many entries as the pressure array. An unset
                                ' pressure array adds only the heading line.
                                If ST.EQ_Press.P IsNot Nothing Then
                                    For i = 0 To ST.EQ_Press.P.GetUpperBound(0)
                                        Generate_EQassumptionsDetailList.Add("EL. " & Math.Round(ST.EQ_Press.Y(i), 3) & ProjectInfo.UnitL & ", " & Math.Round(ST.EQ_Press.P(i), ProjectInfo.RoundF + 1) & ProjectInfo.UnitS)
                                    Next
                                End If
                            Case 8
                                Generate_EQassumptionsDetailList.Add("Seismic effects with Machairas-Iskander 2015 considers cohesion effects")
                                Generate_EQassumptionsDetailList.Add("Method is only applicable as an effective stress approach.")
                        End Select
                    Else
                        Generate_EQassumptionsDetailList.Add("Seismic effects considered with Wood method for rigid walls.")
                    End If
                    ' kFlag -1 chooses permeability automatically, 0 treats the soil as impervious
                    ' and 1 as pervious. Other values add no line.
                    Select Case ST.EQ_kFlag
                        Case -1
                            Generate_EQassumptionsDetailList.Add("Seismic water pressures determined automatically from EC8 soil permeability limits.")
                        Case 0

                            Generate_EQassumptionsDetailList.Add("Soil is treated as impervious for seismic pressure calculations.")
                        Case 1

                            Generate_EQassumptionsDetailList.Add("Soil is treated as pervious for seismic pressure calculations.")
                    End Select

                    If ST.EQ_IgnoreFreeWaterHydrodynamic = True Then
                        Generate_EQassumptionsDetailList.Add("Hydrodynamic water pressures are ignored for water above the ground surface.")
                    Else
                        Generate_EQassumptionsDetailList.Add("Hydrodynamic water pressures for free water (above surface), considered with Westegaard approach if applicable.")
                    End If


                    If ST.EQ_Hexc = True Then
                        Generate_EQassumptionsDetailList.Add("Seismic pressures calculated from excavation height.")
                    Else
                        Generate_EQassumptionsDetailList.Add("Seismic pressures calculated to wall base.")
                    End If
                End If

            End If
        End Function
        ''' <summary>
        ''' Always starts with the water unit weight line, labelled in Italian when LangNumber is 1.
        ''' It then explains separate driving and resisting water pressures when the net method is
        ''' off, and describes the water mode, plus a sealing line when lining is used.
        ''' </summary>
        Function Generate_WaterPressureAssumptionsList(ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation) As List(Of String)
            Generate_WaterPressureAssumptionsList = New List(Of String)
            Dim S1 As String = "Water"
            If LangNumber = 1 Then S1 = "Acqua"
            S1 &= " " & GREEK_GAMMA & "= " & Math.Round(GWT.g, 3) & " " & MyI.UnitDS
            Generate_WaterPressureAssumptionsList.Add(S1)
            If ST.UseNetWaterForceMethod = False Then
                Generate_WaterPressureAssumptionsList.Add("Net water pressure method not considered in wall embedment safety calculations.")
                Generate_WaterPressureAssumptionsList.Add("In this approach water pressures are considered separately as driving and resisting pressures on each side.")
            End If


            Dim sWater As String = ""
            ' Mode codes match ReturnWaterAnalysisModeString, but the sentences are English only.
            Select Case ST.Water.Mode
                Case 1
                    sWater = "Hydrostatic water pressures are assumed."
                Case 2
                    sWater = "Simplified 1D flow around the wall is assumed using vertical permeability only."
                Case 3
                    sWater = "Finite difference water flownet analysis performed."
                Case 4
                    sWater = "Analysis performed with user defined water pressures."
                Case 5
                    sWater = "Analysis performed with balanced water pressures (hydrostatic to excavation, decreasing to zero at wall base)."
                Case 6
                    sWater = "Analysis performed with balanced water pressures according to DB33/T 1008-2014."
                Case 7
                    sWater = "Unconfined water flow."
                Case 8
                    sWater = "Transient water flow " & Math.Round(ST.Water.TransientDuration, 3) & " days"

            End Select
            ' The mode sentence is added even for an unknown mode, so such a stage gets an empty
            ' line.
            Generate_WaterPressureAssumptionsList.Add(sWater)
            If ST.Water.UseLining = True Then
                sWater = "Excavation is sealed not allowing water flow."
                Generate_WaterPressureAssumptionsList.Add(sWater)
            End If


        End Function

        ''' <summary>
        ''' Describes how external surcharges are distributed. Returns empty when neither
        ''' conventional nor spring analysis is on. Otherwise it writes the conventional method
        ''' chosen by OptUseDistributionSurchargeApproachLEM, the nonlinear method, the elasticity
        ''' multiplier and any roller compaction loads of the stage.
        ''' </summary>
        Function Generate_SurchargeDetailedAssumptionList(ByRef ST0 As MOD_StageClass.Stage, ByRef ST As MOD_StageClass.Stage) As List(Of String)
            Generate_SurchargeDetailedAssumptionList = New List(Of String)
            If UseConventional = False And UseSprings = False Then Exit Function
            Dim txt As String
            Dim txt2 As String
            txt = "In conventional analysis external surcharges computed with "
            txt2 = ""
            ' No text is set for code 8 or for codes above 11, which leaves txt2 empty. The
            ' conventional sentence then ends after "computed with ".
            Select Case OptUseDistributionSurchargeApproachLEM
                Case 0

                    txt2 = " theory of elasticity equations."
                Case 1

                    ' The distribution angle printed here is wall 0's stage STRIP_BETA, not the
                    ' described wall's own setting.
                    txt2 = " two way distribution angle approach with " & GREEK_BETA & Math.Round(ST0.STRIP_BETA, 2) & " deg."
                Case 2

                    txt2 = " one way distribution angle approach with " & GREEK_BETA & Math.Round(ST0.STRIP_BETA, 2) & " deg."
                Case 3

                    txt2 = " one way distribution angle approach from soil " & GREEK_PHI & "."
                Case 4
                    txt2 = " elasticity equations to vertical stress x Ka (Or Ko)."
                Case 5

                    txt2 = " CIRIA Special Pub 95 - 1993."
                Case 6
                    txt2 = " WMATA Adjacent Constr. Manual 2015."
                Case 7
                    txt2 = " NYC-DEP 2007 (Modified one way distribution approach)"
                Case 9
                    txt2 = "AASHTO wedge with loads used for difference"
                Case 10
                    txt2 = "AASHTO wedge crititical with soil used first"
                Case 11
                    txt2 = "AASHTO wedges for loads and without analyzed."
            End Select
            If UseConventional = True Then Generate_SurchargeDetailedAssumptionList.Add(txt & txt2)


            ' In spring analysis, STRIP_UseParatie forces the two-way angle description. Otherwise
            ' the text either points back to the conventional sentence or, when no conventional
            ' run exists, reuses txt2 alone.
            If UseSprings = True Then
                If ST0.STRIP_UseParatie = True Then
                    Generate_SurchargeDetailedAssumptionList.Add("In nonlinear analysis surcharges are calculated with a two way distribution angle approach with " & GREEK_BETA & Math.Round(ST0.STRIP_BETA, 2) & " deg.")
                Else
                    If UseConventional = True Then
                        Generate_SurchargeDetailedAssumptionList.Add("In the nonlinear analysis surcharges are computed in the same way as in the conventional analysis.")
                    Else
                        Generate_SurchargeDetailedAssumptionList.Add("In the nonlinear analysis surcharges are computed with " & txt2)

                    End If

                End If
            End If
            ' The multiplier line appears when m exceeds 1 or rigid-wall elasticity equations are
            ' on. With m=1 and the flag off it is left out.
            If ST0.mElasticLoads > 1 Or ST0.UseElasticityRigidityEquations = True Then Generate_SurchargeDetailedAssumptionList.Add("Loads calculated with theory of elasticity multiplied by m=" & Math.Round(ST0.mElasticLoads, 3))
            If ST0.UseElasticityRigidityEquations = True Then Generate_SurchargeDetailedAssumptionList.Add("Where possible, theory of elasticity equations for rigid walls are considered for external surcharges.")
            ' Compaction loads come from the described stage ST, while the other settings come
            ' from ST0.
            If ST.RollerCompact.Count > 0 Then
                Dim iT As Integer
                For i = 0 To ST.RollerCompact.Count - 1
                    If ST.RollerCompact(i).Include = True Then
                        ' iT counts only included loads, so numbering has no gaps. With Include
                        ' flags True, False, True the lines read set 1 and set 2. iT starts at 0
                        ' as an Integer default.
                        iT = iT + 1
                        Generate_SurchargeDetailedAssumptionList.Add("Compaction load  consideref on wall set: " & iT)

                        Generate_SurchargeDetailedAssumptionList.Add("From  x1= " & Math.Round(ST.RollerCompact(i).x1, 3) & ", over a length L=" & Math.Round(ST.RollerCompact(i).Width, 3) & ProjectInfo.UnitL & ", W= " & Math.Round(ST.RollerCompact(i).W, ProjectInfo.RoundF) & ProjectInfo.UnitF)
                    End If
                Next
            End If
        End Function
        ''' <summary>
        ''' Maps UndrainedAnalysis 0–3 to one sentence, and any other value to an empty string. The
        ''' caller adds the result as a line even when it is empty.
        ''' </summary>
        Function Generate_DrainedUndrainedDescription(ByRef ST As MOD_StageClass.Stage) As String
            Generate_DrainedUndrainedDescription = ""
            Select Case ST.UndrainedAnalysis

                Case 0
                    Generate_DrainedUndrainedDescription = "Stage analyzed with drained soil properties, c' and " & GREEK_PHI & "."
                Case 1
                    Generate_DrainedUndrainedDescription = "All clays considered with undrained properties using Su and " & GREEK_PHI & "= 0."
                Case 2
                    Generate_DrainedUndrainedDescription = "Clay drained/undrained state depends on initial default setting from soil type."
                Case 3
                    Generate_DrainedUndrainedDescription = "All clays considered with undrained properties, using a total stress analysis."
            End Select

        End Function
        ''' <summary>
        ''' Always opens with the multi-support heading, then adds the sentences for
        ''' WallBeamAnalysisType 0–4. Other values leave only the heading and the optional
        ''' cantilever line.
        ''' </summary>
        Function Generate_BeamAnalysisAssumptionsList(ByRef ST As MOD_StageClass.Stage) As List(Of String)
            Generate_BeamAnalysisAssumptionsList = New List(Of String)
            Generate_BeamAnalysisAssumptionsList.Add("For multiple supports, the shoring wall is analyzed with the following approach:")
            Select Case ST.WallBeamAnalysisType
                Case 0

                    Generate_BeamAnalysisAssumptionsList.Add("Blum's method (German EAB), supports are modeled as rollers, hinge assumed below subgrade where net load is zero.")
                Case 1

                    Generate_BeamAnalysisAssumptionsList.Add("FHWA GEC-4 simple span method.")
                    Generate_BeamAnalysisAssumptionsList.Add("Note, bracing point assumed at excavation subgrade may result in smaller moments vs. other methods.")
                Case 2

                    Generate_BeamAnalysisAssumptionsList.Add("Simple span method with negative moments. Hinge assumed below excavation where net load becomes zero.")
                    Generate_BeamAnalysisAssumptionsList.Add("Note, bracing point assumed at excavation subgrade may result in smaller moments vs. other methods.")

                    Generate_BeamAnalysisAssumptionsList.Add("Negative moment percent = " & Math.Round(ST.WallBeam_NegativeMomentPercent, 3) & "%:")
                Case 3
                    Generate_BeamAnalysisAssumptionsList.Add("California Trenching and Shoring Manual 2011.")
                    Generate_BeamAnalysisAssumptionsList.Add("Simple span beam approach, virtual support where moment below lowest support= 0.")
                    ' When OptModifyWL2 is off, the negative moment percentage is reported.
                    ' Otherwise the wL²/divisor clear-span formula with WLbyVAL is reported.
                    If ST.CALTRANS_Settings.OptModifyWL2 = False Then
                        Generate_BeamAnalysisAssumptionsList.Add("Negative moment percent = " & Math.Round(ST.WallBeam_NegativeMomentPercent, 3) & "%:")
                    Else
                        Generate_BeamAnalysisAssumptionsList.Add("Moments calculated with clear span approach as M= wL^2/" & Math.Round(ST.CALTRANS_Settings.WLbyVAL, 3) & ".")
                    End If


                    If ST.CALTRANS_Settings.MultiplyTopStrutForce = True Then
                        Generate_BeamAnalysisAssumptionsList.Add("Top support reaction multiplied x " & Math.Round(ST.CALTRANS_Settings.mTopStrut, 3) & ", (DM7.2-103)")
                    End If
                    If ST.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = True Then
                        Generate_BeamAnalysisAssumptionsList.Add("CALTRANS method assuming reduction of displacements at base at " & Math.Round(ST.CALTRANS_Settings.NegPercentDX, 2) & "%")
                    End If
                Case 4
                    Generate_BeamAnalysisAssumptionsList.Add("WMATA Adjacent Construction Manual 2015 approach. Supports modeled as rollers, hinge at excavation subgrade.")
            End Select
            ' The cantilever deflection line is checked after the beam type, so it can appear with
            ' any beam method, not only CALTRANS.
            If ST.CALTRANS_Settings.UseCantileverDeflectionMethod = True Then
                Generate_BeamAnalysisAssumptionsList.Add("Cantilever displacements with CALTRANS approach assuming fixity at " & Math.Round(ST.CALTRANS_Settings.DoFixDepthPercent, 2) & "% of required embedment for moment equilibrium.")
            End If
        End Function
        ''' <summary>
        ''' Describes the Winkler spring run: clay stress path control, drained/undrained state, how
        ''' driving Ka is found, the irregular-surface note and, when wall friction adjustment is
        ''' enabled, the active and passive friction treatment.
        ''' </summary>
        Function Generate_NL_AssumptionsList(ByRef ST As MOD_StageClass.Stage) As List(Of String)
            Generate_NL_AssumptionsList = New List(Of String)
            Dim sWedgeMode As String = ""
            ' The wedge wording is chosen only when custom line mode is on and LayerLines exists.
            ' The nested single-line If checks both before setting the suffix.
            If UseCustomLineMode = True Then If LayerLines IsNot Nothing Then sWedgeMode = "-Wedge"


            Generate_NL_AssumptionsList.Add("Non-linear winkler spring analysis assumptions:")
            If ControlESP = True Then
                Generate_NL_AssumptionsList.Add("Clays controlled with Total Stress Path methid for undrained conditions. In sush cases, clay strength = Su.max.")
                Generate_NL_AssumptionsList.Add("In this approach excess pore pressures are not generated.")
            Else
                Generate_NL_AssumptionsList.Add("Clay strength controlled from Effective Stress Path approach using " & GREEK_PHI & ".cv and " & GREEK_PHI & ".peak.")

                Generate_NL_AssumptionsList.Add("Clay strength always <= Su.max. Excess pore pressures generated when applicable.")
            End If
            ' Codes 1 and 3 give the same sentence here, unlike the conventional description,
            ' which tells the total stress case apart.
            Select Case ST.UndrainedAnalysis
                Case 0
                    Generate_NL_AssumptionsList.Add("All soils treated with drained conditions (effective soil properties)")
                Case 1
                    Generate_NL_AssumptionsList.Add("All clays treated with undrained conditions.")
                Case 2
                    Generate_NL_AssumptionsList.Add("Clay drained/undrained conditions determined according to default state.")
                Case 3
                    Generate_NL_AssumptionsList.Add("All clays treated with undrained conditions.")

            End Select

            If sWedgeMode <> "" Then
                Generate_NL_AssumptionsList.Add("Driving side Ka determined from wedge analysis at each layer.")
            Else
                Generate_NL_AssumptionsList.Add("Driving side Ka determined with equations when single angle surface is encountered.")
            End If
            Generate_NL_AssumptionsList.Add("For irregular surfaces (benches etc), the program models the ground as a series of surcharges.")
            If EnableWallFrictionAdjust = True Then
                ' When Drive_PressureMethod is 4, no active Ka sentence is written, but the
                ' passive Kp sentence below still is.
                If ST.UseWallFRA = True And ST.Drive_PressureMethod <> 4 Then
                    Generate_NL_AssumptionsList.Add("Active Ka considers wall friction with Coulomb approach.")

                ElseIf ST.UseWallFRA = False And ST.Drive_PressureMethod <> 4 Then
                    Generate_NL_AssumptionsList.Add("Active Ka modelled with Rankine approach (zero wall friction).")

                End If
                If ST.UseWallFRP = True Then
                    ' The Kp wording with wall friction comes from the stage's own
                    ' ReturnKpLongString.
                    Generate_NL_AssumptionsList.Add("Resisting Kp determined with " & ST.ReturnKpLongString())
                Else
                    Generate_NL_AssumptionsList.Add("Resisting Kp determined with Rankine or Coulomb equations without wall friction.")
                End If

            End If
        End Function
    End Class
End Module
End Namespace
