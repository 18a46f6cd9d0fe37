' Turns CPT logs into soil records and borings, and manages arrays of CPT logs by copying, adding,
' deleting, and writing them to and reading them from delimited text. GenerateSoilsFromCPT walks a
' range of logs. For each log it appends one soil per sample to the shared soil list and adds one
' boring whose layers point back at those soils by index. CPTlog's Copy is the common deep-copy
' step used by the add, copy and delete routines. ToString and FromString must keep the same field
' order and version thresholds so that saved text reads back.
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODmaterials
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_ErrorHandler
Imports DEEPEX2014.MOD_SoilLayers

Namespace DEEPEX2014
Partial Module MOD_ImportCPT

    Partial Public Class ImportCPT

        ''' <summary>
        ''' For each log from Istart to Nfinish, appends one soil per sample to MyS and one boring
        ''' to MyB. A log's soils start right after whatever MyS held before that log, and the
        ''' boring layers rely on those indices. Every log in the range needs a non-empty Samples
        ''' array. TempM shifts E and scales the standard deviations of Su and phi; DoRound rounds
        ''' most derived values.
        ''' </summary>
        Public Sub GenerateSoilsFromCPT(ByRef MyB As List(Of MOD_BoringClass.Boring), ByRef MyS As List(Of Soil), ByRef MyCPT As List(Of CPTlog), ByRef Istart As Integer, ByRef Nfinish As Integer, ByRef H_EL As Double, ByRef DoRound As Boolean, ByRef TempM As Double, ByRef MyI As ProjectInformation)
            Dim Ns As Integer
            Dim Nnow As Integer
            Dim Nsmall As Integer
            Dim Nc As Integer
            Dim i As Integer
            Dim j As Integer
            Dim Multi1000 As Integer = 1000
            Dim ReadUnit As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(1), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
            For i = Istart To Nfinish
                ' Ns is the last sample index, so the log adds Ns + 1 soils. For example, 5
                ' existing soils (Nsmall = 4) and 3 samples (Ns = 2) give Nc = 7, with the new
                ' soils at indices 5 to 7.
                Ns = MyCPT(i).Samples.GetUpperBound(0)
                Nsmall = MyS.Count - 1
                Nc = Nsmall + Ns + 1
                ' MyS must reach index Nc before the sample loop below writes to it.
                Soil.RedimPreserve(MyS, Nc, False)
                ' SI logs convert from unit system 1 and all others from unit system 0, both to
                ' the project's system (UnitSystem - 1). E, Eoed, Eu and qC are also multiplied by
                ' Multi1000, which is 1000 for SI logs and 2 otherwise.
                If MyCPT(i).Units = "SI" Then
                    Multi1000 = 1000
                    ReadUnit = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(1), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
                Else
                    Multi1000 = 2
                    ReadUnit = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(0), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
                End If

                For j = 0 To Ns
                    Nnow = Nsmall + j + 1
                    ' Names combine the log and sample indices, e.g. the third sample of log 4 is
                    ' "CPT 4: 2".
                    MyS(Nnow).Name = "CPT " & i & ": " & j
                    Try
                        ' Any exception from the colour lookup falls back to khaki, so a colour
                        ' failure does not stop the import.
                        MyS(Nnow).Color = GetSystemColor(Nnow)
                    Catch ex As Exception
                        MyS(Nnow).Color = Color.Khaki
                    End Try
                    ' Total and dry unit weight both take the same mean gamma, just as Kx and Kz
                    ' both take the same permeability.
                    MyS(Nnow).gt = MyCPT(i).Samples(j).MeanGamma * ReadUnit.g
                    MyS(Nnow).gd = MyCPT(i).Samples(j).MeanGamma * ReadUnit.g
                    MyS(Nnow).FR = MyCPT(i).Samples(j).MeanPhi
                    MyS(Nnow).Su = MyCPT(i).Samples(j).MeanSu * ReadUnit.c
                    MyS(Nnow).Description = MyCPT(i).Samples(j).SBTnDescription
                    MyS(Nnow).Eoed = MyCPT(i).Samples(j).MeanEs * ReadUnit.S * Multi1000
                    MyS(Nnow).Kx = MyCPT(i).Samples(j).MeanKsbt * ReadUnit.D
                    MyS(Nnow).Kz = MyCPT(i).Samples(j).MeanKsbt * ReadUnit.D

                    ' The converted undrained strength picks the model. Positive Su makes an
                    ' undrained type 1 soil with fixed defaults and friction angles of 28. Zero or
                    ' negative Su makes a drained type 0 soil whose FRcv and FRpeak take the
                    ' sample's mean phi.
                    If MyS(Nnow).Su > 0 Then
                        MyS(Nnow).SoilType = 1
                        MyS(Nnow).IsDrained = False
                        MyS(Nnow).IsUndrained = True
                        MyS(Nnow).Bond = 50
                        MyS(Nnow).BondNails = 40
                        MyS(Nnow).c = 0
                        MyS(Nnow).Cc = 0
                        MyS(Nnow).Ch = 0
                        MyS(Nnow).Coefh = 0
                        MyS(Nnow).Coefv = 1
                        MyS(Nnow).Cr = 0
                        MyS(Nnow).Cv = 0
                        MyS(Nnow).e0 = 0
                        MyS(Nnow).e50 = 0
                        MyS(Nnow).f = 0
                        MyS(Nnow).FRcv = 28
                        MyS(Nnow).FRpeak = 28
                        MyS(Nnow).Ks_Nails = 0
                        MyS(Nnow).rEur = 3
                        MyS(Nnow).rKur = 3
                        MyS(Nnow).Kwu = 0
                        MyS(Nnow).m = 1
                        MyS(Nnow).MinK = 0
                        MyS(Nnow).MinSh = 0
                        MyS(Nnow).Model = 0
                        MyS(Nnow).nHammer = 68
                        MyS(Nnow).nOCR = 0.5
                        MyS(Nnow).nSPT = MyCPT(i).Samples(j).MeanN60
                        MyS(Nnow).Pa = 100
                        MyS(Nnow).PIindex = 0
                        MyS(Nnow).PL = 0
                        MyS(Nnow).Pref = 100
                        MyS(Nnow).qNK = 15
                        MyS(Nnow).SimpleClayType = 0
                        MyS(Nnow).SpringType = 0
                        MyS(Nnow).v = 0.45
                        MyS(Nnow).yAngle = 0
                    Else
                        MyS(Nnow).SoilType = 0
                        MyS(Nnow).IsDrained = True
                        MyS(Nnow).IsUndrained = False
                        MyS(Nnow).Bond = 50
                        MyS(Nnow).BondNails = 40
                        MyS(Nnow).c = 0
                        MyS(Nnow).Cc = 0
                        MyS(Nnow).Ch = 0
                        MyS(Nnow).Coefh = 1
                        MyS(Nnow).Coefv = 0
                        MyS(Nnow).Cr = 0
                        MyS(Nnow).Cv = 0
                        MyS(Nnow).D50 = 0
                        MyS(Nnow).e0 = 0
                        MyS(Nnow).e50 = 0
                        MyS(Nnow).f = 0
                        MyS(Nnow).FRcv = MyCPT(i).Samples(j).MeanPhi
                        MyS(Nnow).FRpeak = MyCPT(i).Samples(j).MeanPhi
                        MyS(Nnow).Ks_Nails = 0
                        MyS(Nnow).rEur = 3
                        MyS(Nnow).rKur = 3
                        MyS(Nnow).Kwu = 0
                        MyS(Nnow).m = 0.5
                        MyS(Nnow).MinK = 0
                        MyS(Nnow).MinSh = 0
                        MyS(Nnow).Model = 0
                        MyS(Nnow).nHammer = 68
                        MyS(Nnow).nOCR = 0.5
                        MyS(Nnow).nSPT = MyCPT(i).Samples(j).MeanN60
                        MyS(Nnow).Pa = 100
                        MyS(Nnow).PIindex = 0
                        MyS(Nnow).PL = 0
                        MyS(Nnow).Pref = 100
                        MyS(Nnow).qNK = 15
                        MyS(Nnow).SimpleClayType = 0
                        MyS(Nnow).SpringType = 0
                        MyS(Nnow).v = 0.4
                        MyS(Nnow).yAngle = 0
                    End If

                    ' These assignments come after the branch so they apply to both soil types;
                    ' rEur is set to 3 again here whatever the branch gave.
                    MyS(Nnow).OCR = MyCPT(i).Samples(j).MeanOCR
                    MyS(Nnow).DR = MyCPT(i).Samples(j).MeanDr
                    ' E, Eu and Eoed all derive from the same mean Es; only E is later lowered by
                    ' TempM standard deviations.
                    MyS(Nnow).E = MyCPT(i).Samples(j).MeanEs * ReadUnit.S * Multi1000
                    MyS(Nnow).rEur = 3
                    MyS(Nnow).N60 = MyCPT(i).Samples(j).MeanN60
                    MyS(Nnow).Eu = MyCPT(i).Samples(j).MeanEs * ReadUnit.S * Multi1000

                    MyS(Nnow).qC = MyCPT(i).Samples(j).MeanQt * ReadUnit.S * Multi1000
                    MyS(Nnow).qS = MyCPT(i).Samples(j).MeanFriction
                    ' Active and passive coefficients come from Rankine on FR and are identical
                    ' for the constant-volume and peak variants.
                    MyS(Nnow).KaCV = Rankine_Ka(MyS(Nnow).FR, False)

                    MyS(Nnow).KaP = Rankine_Ka(MyS(Nnow).FR, False)
                    MyS(Nnow).KpCV = Rankine_Kp(MyS(Nnow).FR, False)
                    MyS(Nnow).KpP = Rankine_Kp(MyS(Nnow).FR, False)
                    ' At-rest coefficient is 1 - sin(phi) with phi in degrees; e.g. FR = 30 gives
                    ' KoNC = 0.5.
                    MyS(Nnow).KoNC = 1 - Sin(MyS(Nnow).FR * PI / 180)
                    ' Every variation flag is switched on and every lower and upper limit
                    ' multiplier is 3 for each generated soil.
                    MyS(Nnow).UseInVariation = True
                    MyS(Nnow).VAR_C = True
                    MyS(Nnow).VAR_E = True
                    MyS(Nnow).VAR_FR = True
                    MyS(Nnow).VAR_K = True
                    MyS(Nnow).VAR_mE = True
                    MyS(Nnow).VAR_Rur = True
                    MyS(Nnow).VAR_Su = True
                    ' Unload-reload Poisson ratio copies v, so it is 0.45 for undrained soils and
                    ' 0.4 for drained ones.
                    MyS(Nnow).vur = MyS(Nnow).v
                    MyS(Nnow).STD_Fr = MyCPT(i).Samples(j).StdDevPhi
                    MyS(Nnow).STD_Su = MyCPT(i).Samples(j).StdDevSu
                    MyS(Nnow).LIMmD_c = 3
                    MyS(Nnow).LIMmD_E = 3
                    MyS(Nnow).LIMmD_Fr = 3
                    MyS(Nnow).LIMmD_K = 3
                    MyS(Nnow).LIMmD_mE = 3
                    MyS(Nnow).LIMmD_Rur = 3
                    MyS(Nnow).LIMmD_Su = 3
                    MyS(Nnow).LIMmL_Rur = 3
                    MyS(Nnow).LIMmU_c = 3
                    MyS(Nnow).LIMmU_E = 3
                    MyS(Nnow).LIMmU_Fr = 3
                    MyS(Nnow).LIMmU_K = 3
                    MyS(Nnow).LIMmU_mE = 3
                    MyS(Nnow).LIMmU_Rur = 3
                    MyS(Nnow).LIMmU_Su = 3
                    MyS(Nnow).kReese = 3
                    MyS(Nnow).STD_c = 0
                    MyS(Nnow).STD_E = MyCPT(i).Samples(j).StdDevEs
                    MyS(Nnow).STD_K = 0
                    MyS(Nnow).STD_Rur = 0
                    MyS(Nnow).STD_mE = 0
                    MyS(Nnow).SVeff = 100
                    MyS(Nnow).SVtot = 100
                    MyS(Nnow).Use_Percentages = True
                    MyS(Nnow).UseParatieResistance = False

                    ' E moves TempM standard deviations below the mean, e.g. E = 20000 and STD_E =
                    ' 2000 with TempM = 1.5 give 17000. The Su and phi deviations are instead
                    ' scaled by (1 - TempM), e.g. TempM = 0.25 turns 4 into 3. TempM = 0 leaves
                    ' all three unchanged.
                    MyS(Nnow).E = MyS(Nnow).E - (TempM) * MyS(Nnow).STD_E
                    MyS(Nnow).STD_Su = MyS(Nnow).STD_Su - (TempM) * MyS(Nnow).STD_Su
                    MyS(Nnow).STD_Fr = MyS(Nnow).STD_Fr - (TempM) * MyS(Nnow).STD_Fr
                    'take over the OCR and verify it is greater than 1
                    MyS(Nnow).OCR = Math.Max(MyS(Nnow).OCR, 1)

                    ' Rounding happens after the TempM adjustment and the OCR floor, so the
                    ' rounded values include both. qC and qS are written again from the sample
                    ' without rounding.
                    If DoRound Then

                        MyS(Nnow).gt = Math.Round(MyS(Nnow).gt, 1)
                        MyS(Nnow).gd = Math.Round(MyS(Nnow).gd, 1)
                        MyS(Nnow).FR = Math.Round(MyS(Nnow).FR, 1)
                        MyS(Nnow).Su = Math.Round(MyS(Nnow).Su, 1)
                        MyS(Nnow).Eoed = Math.Round(MyS(Nnow).Eoed, 0)
                        MyS(Nnow).Kx = Math.Round(MyS(Nnow).Kx, 3)
                        MyS(Nnow).Kz = Math.Round(MyS(Nnow).Kz, 3)
                        MyS(Nnow).nSPT = Math.Round(MyS(Nnow).nSPT, 0)
                        MyS(Nnow).OCR = Math.Round(MyS(Nnow).OCR, 3)
                        MyS(Nnow).DR = Math.Round(MyS(Nnow).DR, 1)
                        MyS(Nnow).E = Math.Round(MyS(Nnow).E, 0)
                        MyS(Nnow).N60 = Math.Round(MyS(Nnow).N60, 0)
                        MyS(Nnow).Eu = Math.Round(MyS(Nnow).Eu, 0)
                        MyS(Nnow).qC = MyCPT(i).Samples(j).MeanQt * ReadUnit.S * Multi1000
                        MyS(Nnow).qS = MyCPT(i).Samples(j).MeanFriction

                        MyS(Nnow).KaCV = Math.Round(MyS(Nnow).KaCV, 3)
                        MyS(Nnow).KaP = Math.Round(MyS(Nnow).KaP, 3)
                        MyS(Nnow).KpCV = Math.Round(MyS(Nnow).KpCV, 3)
                        MyS(Nnow).KpP = Math.Round(MyS(Nnow).KpP, 3)
                        MyS(Nnow).KoNC = Math.Round(MyS(Nnow).KoNC, 3)
                        MyS(Nnow).STD_Fr = Math.Round(MyS(Nnow).STD_Fr, 1)
                        MyS(Nnow).STD_Su = Math.Round(MyS(Nnow).STD_Su, 1)
                        MyS(Nnow).STD_E = Math.Round(MyS(Nnow).STD_E, 0)
                        'take over the OCR and verify it is greater than 1
                        MyS(Nnow).OCR = Math.Max(MyS(Nnow).OCR, 1)

                    End If

                Next
                'add the boring
                Dim DPrjMax As Double = MOD_3D_Project.Project3D.Borings.Count - 1
                ' One boring per log; its layer 0 is added first and filled from layer 1 after the
                ' layer loop.
                MyB.Add(New MOD_BoringClass.Boring(True, False))
                Dim DBORmax As Double = MyB.Count - 1
                MyB.Item(DBORmax).MyLayers.Add(New MOD_BoringClass.SoilLayer)
                Nc = Ns + 1

                ' Layer P1 + 1 points at the soil made for sample P1 (index Nsmall + 1 + P1). Its
                ' elevation is H_EL minus the sample's start depth in project length units, e.g.
                ' H_EL = 10, StartDepth = 2.5 and L = 1 give EL = 7.5.
                For P1 As Integer = 0 To Ns
                    MyB.Item(DBORmax).MyLayers.Add(New MOD_BoringClass.SoilLayer)
                    MyB.Item(DBORmax).MyLayers.Item(P1 + 1).LayerIndx = P1 + Nsmall + 1
                    MyB.Item(DBORmax).MyLayers.Item(P1 + 1).EL = Math.Round(H_EL -
                                                                            MyCPT(i).Samples(P1).StartDepth * ReadUnit.L, 3)
                    ' Ko and OCR are read from the soil after rounding and the OCR floor, so a
                    ' layer's OCR is at least 1.
                    MyB.Item(DBORmax).MyLayers.Item(P1 + 1).Ko = Math.Round(MyS(P1 + Nsmall + 1).KoNC, 3)
                    MyB.Item(DBORmax).MyLayers.Item(P1 + 1).OCR = Math.Round(MyS(P1 + Nsmall + 1).OCR, 3)
                Next P1

                ' X is set to the log's sample count; Y and Z are zero.
                MyB.Item(DBORmax).X = Ns + 1
                MyB.Item(DBORmax).Y = 0
                ' Layer 0 duplicates layer 1's soil index and elevation, so the boring's first two
                ' layers start at the first sample.
                MyB.Item(DBORmax).MyLayers.Item(0).LayerIndx = MyB.Item(DBORmax).MyLayers.Item(1).LayerIndx
                MyB.Item(DBORmax).MyLayers.Item(0).EL = MyB.Item(DBORmax).MyLayers.Item(1).EL

                ' The name carries the log's index in MyCPT, e.g. "CPTimport3".
                MyB.Item(DBORmax).Name = "CPTimport" & i
                MyB.Item(DBORmax).Z = 0
            Next
        End Sub

    End Class

    Partial Public Class CPTlog

        ''' <summary>
        ''' nKT and alpha default to 14 and 0.775 here, in the constructor, and in FromString for
        ''' files older than version 12.77; Copy does not transfer them.
        ''' </summary>
        Public nKT As Double = 14
        Public alpha As Double = 0.775
        Private Const Unit_Length_Meter As Integer = 0
        Private Const Unit_Length_Feet As Integer = 1
        Private Const Unit_Stress_kPa As Integer = 0
        Private Const Unit_Stress_tsf As Integer = 1
        Private Const Unit_Stress_ksf As Integer = 2
        Private Const Unit_Stress_psi As Integer = 3
        Private Const Unit_Stress_MPa As Integer = 4
        Private Const Unit_Stress_WATER_FT As Integer = 5
        Private Const Unit_Stress_WATER_m As Integer = 6

        Public y As Double
        Public z As Double
        Public HasGlobalCoordinates As Boolean
        Public Latitude As Double
        Public Longitude As Double
        ''' <summary>
        ''' MyU = 1 gives SI units; any other value gives EN, which GenerateSoilsFromCPT treats as
        ''' non-SI.
        ''' </summary>
        Public Sub New(ByVal MyU As Integer)
            If MyU = 1 Then
                Units = "SI"
            Else
                Units = "EN"
            End If
            nKT = 14
            alpha = 0.775
        End Sub


        ''' <summary>
        ''' Appends a copy of CPTtoAdd to C, creating the array when C is Nothing. The copy goes
        ''' through Copy, so the new entry keeps the constructor's nKT and alpha and does not
        ''' receive the source's max and min values.
        ''' </summary>
        Public Sub AddCPTlog(ByRef C() As CPTlog, ByRef CPTtoAdd As CPTlog)
            Dim nU As Integer

            If C Is Nothing Then
                nU = -1
            Else
                nU = C.GetUpperBound(0)
            End If
            nU = nU + 1
            ReDim Preserve C(nU)

            ' The entry is built with EN units, which Copy then overwrites with the source's
            ' units.
            C(nU) = New CPTlog(0)
            Copy(CPTtoAdd, C(nU))
        End Sub
        ''' <summary>
        ''' Nothing adds nothing; otherwise each log is appended in order, with one array resize per
        ''' log.
        ''' </summary>
        Public Sub AddCPTlogs(ByRef C() As CPTlog, ByRef CPTtoAdd() As CPTlog)
            Dim nnow1 As Integer
            Dim nC1 As Integer

            If CPTtoAdd Is Nothing Then
                Return
            End If
            nC1 = CPTtoAdd.GetUpperBound(0)
            For nnow1 = 0 To nC1
                AddCPTlog(C, CPTtoAdd(nnow1))
            Next nnow1
        End Sub

        ''' <summary>
        ''' Copies header fields and coordinates from C1 into the existing object C2 and deep-copies
        ''' the samples into new CPTlogPoint objects. C2 must not be Nothing. nKT, alpha and the max
        ''' and min values stay as C2 had them.
        ''' </summary>
        Public Sub Copy(ByVal C1 As CPTlog, ByRef C2 As CPTlog)
            Dim i As Integer
            Dim nC As Integer

            C2.Name = C1.Name
            C2.Number_of_Samples = C1.Number_of_Samples
            C2.Test_Depth = C1.Test_Depth
            C2.Units = C1.Units
            C2.WaterDepth = C1.WaterDepth
            C2.x = C1.x
            C2.y = C1.y
            C2.z = C1.z
            C2.HasGlobalCoordinates = C1.HasGlobalCoordinates
            C2.Latitude = C1.Latitude
            C2.Longitude = C1.Longitude

            If C1.Samples Is Nothing Then
                C2.Samples = Nothing
            Else
                nC = C1.Samples.GetUpperBound(0)
                ReDim C2.Samples(nC)
                For i = 0 To nC
                    C2.Samples(i) = New CPTlogPoint
                    ' The sample copy is called on C1's sample but writes into the fresh C2
                    ' sample.
                    C1.Samples(i).Copy(C1.Samples(i), C2.Samples(i))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Writes the log as D-delimited text in this order: a header line, then from version 12.77
        ''' a line with nKT and alpha, then from 20.03 a coordinate line and a global-coordinate
        ''' line, then the samples' upper bound and each sample's own text. An empty Name is stored
        ''' as a single space and an empty Units as SI, and both changes are made on the object
        ''' itself.
        ''' </summary>
        Public Overloads Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            Dim S0 As String
            Dim tS As String
            Dim i As Integer
            Dim nC As Integer

            If Name = "" Then Name = " "
            S0 = Name & D
            S0 = S0 & Number_of_Samples & D
            S0 = S0 & Test_Depth & D
            S0 = S0 & WaterDepth & D
            If Units = "" Then Units = "SI"
            S0 = S0 & Units & vbCrLf
            If MyVER >= 12.77 Then
                S0 = S0 & nKT & D & alpha & vbCrLf
            End If
            If MyVER >= 20.03 Then
                S0 = S0 & x & D & y & D & z & vbCrLf
                S0 = S0 & HasGlobalCoordinates & D & Latitude & D & Longitude & vbCrLf
            End If
            If Samples Is Nothing Then
                nC = -1
            Else
                nC = Samples.GetUpperBound(0)
            End If
            ' The upper bound is written rather than the count, so -1 means no samples and
            ' FromString then reads none.
            S0 = S0 & nC & vbCrLf
            If nC < 0 Then Return S0
            For i = 0 To nC
                tS = Samples(i).ToString(D, MyVER)
                S0 = S0 & tS
            Next
            Return S0
        End Function
        ''' <summary>
        ''' Reads fields in the same order and with the same version thresholds as ToString, with
        ''' each line's last field ending at vbCr. The position nST is passed by reference to every
        ''' read. Older versions get nKT 14, alpha 0.775 and no global coordinates. The function
        ''' always returns Nothing.
        ''' </summary>
        Public Function FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            Dim i As Integer
            Dim nC As Integer

            Name = ModMain.GetTextToCharNew(e1, nST, D)
            Number_of_Samples = ModMain.GetTextToCharNew(e1, nST, D)
            Test_Depth = ModMain.GetTextToCharNew(e1, nST, D)
            WaterDepth = ModMain.GetTextToCharNew(e1, nST, D)
            Units = ModMain.GetTextToCharNew(e1, nST, vbCr)
            If MyVER >= 12.77 Then
                nKT = ModMain.GetTextToCharNew(e1, nST, D)
                alpha = ModMain.GetTextToCharNew(e1, nST, vbCr)
            Else
                nKT = 14
                alpha = 0.775
            End If

            If MyVER >= 20.03 Then
                x = ModMain.GetTextToCharNew(e1, nST, D)
                y = ModMain.GetTextToCharNew(e1, nST, D)
                z = ModMain.GetTextToCharNew(e1, nST, vbCr)
                HasGlobalCoordinates = ModMain.GetTextToCharNew(e1, nST, D)
                Latitude = ModMain.GetTextToCharNew(e1, nST, D)
                Longitude = ModMain.GetTextToCharNew(e1, nST, vbCr)
            Else
                HasGlobalCoordinates = False
            End If

            nC = ModMain.GetTextToCharNew(e1, nST, vbCr)
            ' Max and min values are zeroed first, so a log with no samples keeps them at 0 and
            ' returns before Samples is resized.
            Maxfs = 0
            Maxqt = 0
            MaxU = 0
            MinU = 0
            If nC < 0 Then Return Nothing
            ReDim Samples(nC)

            For i = 0 To nC
                Samples(i) = New CPTlogPoint
                Samples(i).FromString(e1, nST, D, MyVER)
            Next
            ' These values are recomputed from the freshly read samples because the text does not
            ' store them.
            Maxfs = ReturnMaxfs()
            Maxqt = ReturnMaxqt()
            MaxU = ReturnMaxu()
            MinU = ReturnMinu()
            Return Nothing
        End Function
        ''' <summary>
        ''' Deep copy: C2 gets new CPTlog objects filled through Copy, or becomes Nothing when C1 is
        ''' Nothing. Any exception is swallowed, leaving C2 partly filled.
        ''' </summary>
        Public Sub copyCPTlogs(ByRef C1() As CPTlog, ByRef C2() As CPTlog)
            Dim nC As Integer
            Dim i As Integer
            Try
                If C1 Is Nothing Then
                    C2 = Nothing
                    Exit Sub
                End If
                nC = C1.GetUpperBound(0)
                ReDim C2(nC)
                For i = 0 To nC
                    C2(i) = New CPTlog(1)
                    C1(i).Copy(C1(i), C2(i))
                Next i

            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Unlike the array version, C2 becomes a new list holding the same CPTlog objects as C1,
        ''' so changes to a log show in both lists. A C1 of Nothing leaves C2 as an empty list
        ''' rather than Nothing.
        ''' </summary>
        Public Sub copyCPTlogs(ByRef C1 As List(Of CPTlog), ByRef C2 As List(Of CPTlog))
            Try
                C2 = New List(Of CPTlog)

                If C1 Is Nothing Then
                    Exit Sub
                End If
                C2.AddRange(C1)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Removes entry n by copying each later log one slot down into the existing objects, then
        ''' dropping the last slot. For example, four logs with n = 1 copy 2 into 1 and 3 into 2,
        ''' then shrink to three. With a single entry the array becomes Nothing whatever n is. C1
        ''' must not be Nothing.
        ''' </summary>
        Public Sub DeleteCPTlog(ByRef n As Integer, ByRef C1() As CPTlog)
            Dim i As Integer
            Dim UpperIdx As Integer

            UpperIdx = C1.GetUpperBound(0)
            If UpperIdx = 0 Then
                C1 = Nothing
            Else
                For i = n To UpperIdx - 1
                    Copy(C1(i + 1), C1(i))
                    ' Copy skips these fields, so they are moved here explicitly to keep each
                    ' log's settings and extremes with its data.
                    C1(i).nKT = C1(i + 1).nKT
                    C1(i).alpha = C1(i + 1).alpha
                    C1(i).Maxqt = C1(i + 1).Maxqt
                    C1(i).Maxfs = C1(i + 1).Maxfs
                    C1(i).MaxU = C1(i + 1).MaxU
                    C1(i).MinU = C1(i + 1).MinU
                Next i
                ReDim Preserve C1(UpperIdx - 1)
            End If

        End Sub


    End Class

End Module
End Namespace
