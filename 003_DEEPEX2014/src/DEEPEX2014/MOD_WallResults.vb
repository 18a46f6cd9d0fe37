' Stores and post-processes the analysis results of one wall. A WallResults object keeps its node
' elevations in RES.EL, ordered from the surface downward, along with many arrays indexed by node
' and construction stage: pressures, springs, displacements, forces and capacities. One of the
' Redim methods must size these arrays before any stage is written, either from a node and stage
' count or from a list of elevations read back from results. The other methods read the arrays.
' Envelope and table builders scan stage ranges, thrust integrators apply the trapezoid rule
' between consecutive nodes, smoothing routines rewrite spring pressures in place, and CopyTo
' moves selected groups to another instance.
Imports DEEPEX2014
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MODprojectInfo
Imports Elegant.Ui


Namespace DEEPEX2014
''' <summary>
''' Module that wraps the WallResults class; the Imports supply the soil, boring, steel beam and
''' project-information types the class uses.
''' </summary>
Public Module MOD_WallResults
    Public Class WallResults

        ''' <summary>
        ''' Holds the elevations RES.EL and the structural results, such as moments M, shears VI and
        ''' VJ, axial forces P, capacities and stress checks; Nd() and every elevation loop take the
        ''' node count from RES.EL.
        ''' </summary>
        Public RES As New WallBeamResults
        ''' <summary>
        ''' Forwards RES.x, one of the values CopyTo moves with the coordinate group; y() does the
        ''' same for RES.y.
        ''' </summary>
        Public Function x() As Double
            Return RES.x
        End Function
        Public Function y() As Double
            Return RES.y
        End Function
        ''' <summary>
        ''' S multiplies the thrust sums into a total force in CalculateTotalForceXY, and divides
        ''' the moment and shear envelopes when per-unit-length output is requested.
        ''' </summary>
        Public S As Double
        Public Sact, Spass, Swater As Double
        ''' <summary>
        ''' Indexed by stage; RedimWallResults resizes it with Preserve, so earlier stage flags
        ''' survive a resize.
        ''' </summary>
        Public BaseWallIsActive() As Boolean
        Public iPass As Integer ' index of calculation pass
        ''' <summary>
        ''' EI and the other (,) arrays below are indexed (node, stage), and each Redim method
        ''' reallocates them, which discards their contents.
        ''' </summary>
        Public EI(,) As Double
        Public BMSTL_Check As Beam_Check  'CHECK FOR STEEL CAPACITY OF BEAMS
        Public RT_Istem As Integer ' this is the stage at which R and T were calculated FROM THE TIEBACK PORTION (to constrain them from recalculation after dewatering) 
        Public WI(,) As Double ' WIDTH INFLUENCE
        Public WJ(,) As Double ' WIDTH INFLUENCE
        Public WIL(,), WJL(,), QL(,) As Double ' LOADS
        ''' <summary>
        ''' TpresI/TpresJ and QpresI/QpresJ keep separate I-end and J-end values at each node, like
        ''' the springs, while WpresL and WpresR hold one value per node for each side.
        ''' </summary>
        Public TpresI(,), TpresJ(,), QpresI(,), QpresJ(,), ArchPressI(,), ArchPressJ(,), WpresL(,), WpresR(,) As Double
        Public HTL(,), HTR(,), Wnet(,), SvTL(,), SvTR(,), SvL(,), SvR(,) As Double
        Public Sur(,,) As Double
        ''' <summary>
        ''' Wave and flood pressures per (node, stage); only the L arrays enter the force and
        ''' resultant routines below.
        ''' </summary>
        Public uWaveL(,), uWaveR(,), uFlowL(,), uFlowR(,) As Double

        Public EQI(,), EQJ(,), EQIw(,), EQJw(,), DXmax, DXmin As Double 'used only for result envelope.
        Public iST_DXmax, iST_DXmin As Integer 'DX max and min stage indexes.
        ''' <summary>
        ''' SpLI and SpLJ hold the left-side springs and SpRI and SpRJ the right-side ones, one
        ''' SoilSpring per node, each with per-stage arrays such as R, Sp, Sa, So, IsActive and
        ''' SoilIndex.
        ''' </summary>
        Public SpLI() As SoilSpring
        Public SpLJ() As SoilSpring
        Public SpRI() As SoilSpring
        Public SpRJ() As SoilSpring
        ''' <summary>
        ''' Displacement and stiffness results per (node, stage); dxSlave may be Nothing after a
        ''' read-back resize without slave elements.
        ''' </summary>
        Public EIeff(,), dx(,), dz(,), dxSlave(,), an(,) As Double
        ''' <summary>
        ''' DXenvP and DXenvN are indexed by node and sized only by RedimPreserveEnvelopeResults;
        ''' nPoissonI and nPoissonJ are indexed by node and sized in RedimWallResults and
        ''' RedimPoissonEtc.
        ''' </summary>
        Public DXenvP(), DXenvN(), nPoissonI(), nPoissonJ() As Double
        'Left and right StStem information
        Public BL(), BR() As Double

        Public DXenvPglobal(), DXenvNglobal() As Double 'dx envelopes in global coordinate system

        Public iHydL(,), iHydR(,) As Double
        Public PaxialCapCompressionGEO(,) As Double 'From Geotechnical information
        Public PaxialCapCompressionGEO_DES(,) As Double 'From Geotechnical information
        Public PaxialCapTensionGEO(,) As Double  'From Geotechnical information
        Public PaxialCapTensionGEO_DES(,) As Double  'From Geotechnical information
        ''' <summary>
        ''' Indexed by stage only, unlike the (node, stage) GEO capacity arrays above.
        ''' </summary>
        Public PaxialBearingCap(), PaxialBearingCap_DES() As Double 'Bearing PIER Capacity
        Public PdesignComp(,), PdesignTension(,) As Double
        ''' <summary>
        ''' The pile capacity flags, capacities and ratios on the next lines are indexed by stage
        ''' and sized in RedimWallResults.
        ''' </summary>
        Public PileCapIsCalculated() As Boolean
        Public PileCap_Comp(), PileCap_Tension() As Double
        Public PileCap_CompMIN, PileCap_TensionMIN As Double
        Public PileCap_CompGlobal, PileCap_TensionGlobal As Double
        Public RAT_PileComp(), RAT_PileTension() As Double
        Public RAT_PileCompENV, RAT_PileTensionENV As Double
        Public RAT_PileCompGlobal, RAT_PileTensionGlobal As Double
        ''' <summary>
        ''' One ApparentPressureEnvelope per stage, created fresh in RedimWallResults.
        ''' </summary>
        Public TotalApparentEnv() As ApparentPressureEnvelope
        Public ConcreteLaggingMinMaxR As MOD_Walls.ConcreteLagging_MinMaxReinforcement

        Public FEMinterTleft(,), FEMinterNleft(,) As Double 'FOR POSTIVE ROTATION LEFT SIDE 
        Public FEMinterTright(,), FEMinterNright(,) As Double 'FOR POSTIVE ROTATION RIGHT SIDE 

        '''wave results

        Public pu_wave_baseL() As Double '' used only to store values during wave calculations
        Public pu_wave_baseR() As Double '' used only to store values during wave calculations
        ''' <summary>
        ''' q_overtop, overTopEQ and the run-up, setup, transmission, flow, damage and reflection
        ''' arrays below are indexed by stage; RedimWallResults sizes them and fills the SurfaceLine
        ''' and HydraulicDamageResultLine slots with new objects.
        ''' </summary>
        Public q_overtop() As Double
        Public overTopEQ() As Integer

        Public RunupHeight() As Double ''wave run up height
        Public RunupPoint() As Dpoint ''wave run up point
        Public WaveSetupPoint() As Dpoint ''wave setup point
        Public WaveSurfaceProfile() As SurfaceLine ' final wave surface profile using runup height
        Public WaveSaturationLine() As SurfaceLine
        Public WaveTranmissionCT() As Double '' coefficient of transmission
        Public waveFlowThroughQ() As Double  '' overtopping flow in m3/sec/m
        Public WaveDamageStabilityNumber() As Double   'hydraulic damage/stability number
        Public WaveReflectionCr() As Double
        Public WaveDamageResultLine() As HydraulicDamageResultLine 'hydraulic calculation results organizer
        ''' <summary>
        ''' RedimWallResults empties the MSE line lists, so they must be refilled after each resize.
        ''' </summary>
        Public MSE_HasLines As New List(Of Integer)
        Public MSE_BackLine As New List(Of RT_Line)
        Public MSE_BaseLine As New List(Of RT_Line)
        Public MSE_HasLinesBearing As New List(Of Integer)
        Public MSE_BackLine_Bearing As New List(Of RT_Line)
        Public MSE_BaseLine_Bearing As New List(Of RT_Line)
        ''' <summary>
        ''' Loop flag shared by the four smoothing routines: each sets it True on entry, and its
        ''' While loop repeats as long as a pass detects a spike.
        ''' </summary>
        Public SmoothingBoolean As Boolean = False
        Public GRV_BackLine As New List(Of RT_Line)
        ''' <summary>
        ''' Sizes every per-node and per-stage array, with n as the upper stage index and nD as the
        ''' upper node index, after RES.RedimResults has sized the RES arrays. Both bounds are
        ''' inclusive, so n = 3 gives four stage columns. Every ReDim here except the
        ''' BaseWallIsActive one discards prior values, so this must run before any stage result is
        ''' stored. CopyTo also calls it to prepare the target wall.
        ''' </summary>
        Sub RedimWallResults(ByRef n As Integer, ByRef nD As Integer)
            RES.RedimResults(n, nD)
            ReDim EI(nD, n)
            ReDim Preserve EI(nD, n)
            ReDim Preserve BaseWallIsActive(n)
            ' DoNotUseBaseWall lives in RES but is reallocated here as (nD, n) after
            ' RES.RedimResults, so this size is the one that stands.
            ReDim RES.DoNotUseBaseWall(nD, n)
            ReDim TpresI(nD, n)
            ReDim TpresJ(nD, n)
            ReDim WpresL(nD, n)
            ReDim WpresR(nD, n)
            ReDim uWaveL(nD, n)
            ReDim uWaveR(nD, n)
            ReDim uFlowL(nD, n)
            ReDim uFlowR(nD, n)
            ReDim QpresI(nD, n)
            ReDim QpresJ(nD, n)
            ReDim ArchPressI(nD, n)
            ReDim ArchPressJ(nD, n)
            ReDim SvL(nD, n)
            ReDim SvR(nD, n)
            ReDim SvTL(nD, n)
            ReDim SvTR(nD, n)
            ReDim HTL(nD, n)
            ReDim HTR(nD, n)
            ReDim an(nD, n)
            ReDim EIeff(nD, n)
            ReDim EQI(nD, n)
            ReDim EQJ(nD, n)
            ReDim EQIw(nD, n)
            ReDim EQJw(nD, n)
            ReDim WI(nD, n)
            ReDim WJ(nD, n)
            ReDim WIL(nD, n)
            ReDim WJL(nD, n)
            ReDim Wnet(nD, n)

            ' The Poisson arrays are per node only, with no stage dimension.
            ReDim nPoissonI(nD)
            ReDim nPoissonJ(nD)

            ReDim QL(nD, n)
            ReDim BL(nD)
            ReDim BR(nD)
            ReDim SpLI(nD)
            ReDim SpLJ(nD)
            ReDim SpRI(nD)
            ReDim SpRJ(nD)

            ' Runs after the four spring arrays are resized, so each new node slot gets its
            ' per-stage arrays sized for n stages.
            For ie As Integer = 0 To nD
                Redim_SoilSpringStages(SpLI(ie), n)
                Redim_SoilSpringStages(SpLJ(ie), n)
                Redim_SoilSpringStages(SpRI(ie), n)
                Redim_SoilSpringStages(SpRJ(ie), n)
            Next

            ReDim dx(nD, n)
            ReDim dz(nD, n)
            ReDim dxSlave(nD, n)
            ReDim an(nD, n)

            ReDim HTL(nD, n)
            ReDim HTR(nD, n)
            ReDim WpresL(nD, n)
            ReDim WpresR(nD, n)
            ReDim iHydL(nD, n)
            ReDim iHydR(nD, n)
            ReDim EIeff(nD, n)
            ReDim PaxialCapCompressionGEO(nD, n)
            ReDim PaxialCapCompressionGEO_DES(nD, n)
            ReDim PaxialCapTensionGEO(nD, n)
            ReDim PaxialCapTensionGEO_DES(nD, n)
            ' The bearing capacity arrays and the pile arrays below are indexed by stage only.
            ReDim PaxialBearingCap(n)
            ReDim PaxialBearingCap_DES(n)
            ReDim PdesignComp(nD, n)
            ReDim PdesignTension(nD, n)
            ReDim PileCapIsCalculated(n)
            ReDim PileCap_Comp(n)
            ReDim PileCap_Tension(n)
            ReDim RAT_PileComp(n)
            ReDim RAT_PileTension(n)
            ReDim TotalApparentEnv(n)
            ' Creates one envelope object per stage, so no slot is left Nothing.
            For ie As Integer = 0 To n
                TotalApparentEnv(ie) = New ApparentPressureEnvelope
            Next
            ReDim FEMinterTleft(nD, n)
            ReDim FEMinterNleft(nD, n)
            ReDim FEMinterTright(nD, n)
            ReDim FEMinterNright(nD, n)


            ReDim pu_wave_baseL(n)
            ReDim pu_wave_baseR(n)
            ReDim q_overtop(n)
            ReDim overTopEQ(n)

            ReDim RunupHeight(n)
            ReDim RunupPoint(n)
            ReDim WaveSetupPoint(n)
            ReDim WaveSurfaceProfile(n)
            ReDim WaveSaturationLine(n)
            ReDim WaveTranmissionCT(n)
            ReDim waveFlowThroughQ(n)
            ReDim WaveDamageStabilityNumber(n)
            ReDim WaveDamageResultLine(n)

            ReDim WaveReflectionCr(n)
            ' Does the same for the wave surface, saturation and damage result lines of each
            ' stage.
            For ie As Integer = 0 To n
                WaveSurfaceProfile(ie) = New SurfaceLine
                WaveSaturationLine(ie) = New SurfaceLine
                WaveDamageResultLine(ie) = New HydraulicDamageResultLine
            Next

            ' The list-based MSE results are cleared rather than sized.
            MSE_HasLines.Clear()
            MSE_BackLine.Clear()
            MSE_BaseLine.Clear()
            MSE_HasLinesBearing.Clear()
            MSE_BackLine_Bearing.Clear()
            MSE_BaseLine_Bearing.Clear()

        End Sub
        ''' <summary>
        ''' Resizes the arrays for results read back, taking the node elevations from ELNODES
        ''' (copied into RES.EL) and the stage bound from nSTAGES. The node bound is ELNODES.Count -
        ''' 1, so a list of 25 elevations gives node indices 0 to 24. Covers the RES moment, shear,
        ''' axial, capacity, stress-check and hoop arrays as well as the wall pressure, spring and
        ''' displacement arrays, and discards all earlier contents.
        ''' </summary>
        Sub RedimWallResultsForNLread(ByRef nSTAGES As Integer, ByRef ELNODES As List(Of Double), ReadSlaveElementsB As Boolean)
            ' MaxND is a Double used as an array bound; Visual Basic converts it to an integer
            ' bound at each ReDim and loop.
            Dim MaxND As Double = ELNODES.Count - 1
            ReDim RES.EL(MaxND)
            For iSP As Integer = 0 To MaxND
                RES.EL(iSP) = ELNODES(iSP)
            Next
            ReDim RES.MenvN(MaxND)
            ReDim RES.MenvP(MaxND)
            ReDim RES.Mcrack(MaxND)

            ReDim dx(MaxND, nSTAGES)
            ' dxSlave exists only when slave-element results are read; otherwise it is set to
            ' Nothing, so readers must test it before indexing.
            If ReadSlaveElementsB Then
                ReDim dxSlave(MaxND, nSTAGES)
            Else
                dxSlave = Nothing
            End If
            ReDim ArchPressI(MaxND, nSTAGES)
            ReDim ArchPressJ(MaxND, nSTAGES)
            ReDim RES.M(MaxND, nSTAGES)
            ReDim RES.MYY(MaxND, nSTAGES)
            ReDim RES.VI(MaxND, nSTAGES)
            ReDim RES.VJ(MaxND, nSTAGES)
            ReDim RES.VYI(MaxND, nSTAGES)
            ReDim RES.VYJ(MaxND, nSTAGES)
            ' The spring arrays are resized before Redim_WallSoilSprings receives Me, so that call
            ' sees MaxND + 1 spring slots.
            ReDim SpLI(MaxND)
            ReDim SpLJ(MaxND)
            ReDim SpRI(MaxND)
            ReDim SpRJ(MaxND)

            ReDim SvL(MaxND, nSTAGES)
            ReDim SvR(MaxND, nSTAGES)
            ReDim EQI(MaxND, nSTAGES)
            ReDim EQJ(MaxND, nSTAGES)
            ReDim EQIw(MaxND, nSTAGES)
            ReDim EQJw(MaxND, nSTAGES)
            ReDim SvTL(MaxND, nSTAGES)
            ReDim SvTR(MaxND, nSTAGES)
            ReDim EI(MaxND, nSTAGES)
            Call Redim_WallSoilSprings(Me, nSTAGES)
            ReDim WpresL(MaxND, nSTAGES)
            ReDim WpresR(MaxND, nSTAGES)
            ReDim uWaveL(MaxND, nSTAGES)
            ReDim uWaveR(MaxND, nSTAGES)
            ReDim uFlowL(MaxND, nSTAGES)
            ReDim uFlowR(MaxND, nSTAGES)
            ReDim iHydL(MaxND, nSTAGES)
            ReDim iHydR(MaxND, nSTAGES)
            ReDim HTL(MaxND, nSTAGES)
            ReDim HTR(MaxND, nSTAGES)
            ReDim QpresI(MaxND, nSTAGES)
            ReDim QpresJ(MaxND, nSTAGES)
            ReDim TpresI(MaxND, nSTAGES)
            ReDim TpresJ(MaxND, nSTAGES)
            ReDim RES.P(MaxND, nSTAGES)





            ReDim PaxialCapCompressionGEO(MaxND, nSTAGES)
            ReDim PaxialCapCompressionGEO_DES(MaxND, nSTAGES)
            ReDim PaxialCapTensionGEO(MaxND, nSTAGES)
            ReDim PaxialCapTensionGEO_DES(MaxND, nSTAGES)
            ReDim PaxialBearingCap(nSTAGES)
            ReDim PaxialBearingCap_DES(nSTAGES)
            ReDim RES.MultL(MaxND, nSTAGES)
            ReDim RES.MultR(MaxND, nSTAGES)
            ReDim RES.VultL(MaxND, nSTAGES)
            ReDim RES.VultR(MaxND, nSTAGES)
            ReDim EIeff(MaxND, nSTAGES)
            ReDim an(MaxND, nSTAGES)
            ReDim RES.StressCheck(MaxND, nSTAGES)
            ReDim RES.StressCheckV(MaxND, nSTAGES)
            ReDim RES.StressCheckM(MaxND, nSTAGES)

            ' The stress-check maxima are indexed by stage only.
            ReDim RES.STRmaxMST(nSTAGES)
            ReDim RES.STRmaxVST(nSTAGES)
            ReDim RES.STRmaxST(nSTAGES)


            ReDim Wnet(MaxND, nSTAGES)
            ReDim WIL(MaxND, nSTAGES)
            ReDim WJL(MaxND, nSTAGES)
            ReDim WI(MaxND, nSTAGES)
            ReDim WJ(MaxND, nSTAGES)
            ReDim RES.DoNotUseBaseWall(MaxND, nSTAGES)
            ReDim RES.FIC(MaxND, nSTAGES)
            ReDim RES.FIS(MaxND, nSTAGES)


            ReDim RES.HoopI(MaxND, nSTAGES)
            ReDim RES.HoopJ(MaxND, nSTAGES)
            ' The hoop extremes are per node, with no stage dimension.
            ReDim RES.HoopMax(MaxND)
            ReDim RES.HoopMin(MaxND)
            ReDim RES.HoopMaxSigma(MaxND)
            ReDim RES.HoopMinSigma(MaxND)

        End Sub
        ''' <summary>
        ''' Array overload of the read-back resize with the same steps. It takes the node bound from
        ''' ELNODES.GetUpperBound(0) instead of Count - 1, so an array of 25 elevations also gives
        ''' node indices 0 to 24.
        ''' </summary>
        Sub RedimWallResultsForNLread(ByRef nSTAGES As Integer, ByRef ELNODES() As Double, ReadSlaveElementsB As Boolean)
            Dim MaxND As Double = ELNODES.GetUpperBound(0)
            ReDim RES.EL(MaxND)
            For iSP As Integer = 0 To MaxND
                RES.EL(iSP) = ELNODES(iSP)
            Next
            ReDim RES.MenvN(MaxND)
            ReDim RES.MenvP(MaxND)
            ReDim RES.Mcrack(MaxND)

            ReDim dx(MaxND, nSTAGES)
            If ReadSlaveElementsB Then
                ReDim dxSlave(MaxND, nSTAGES)
            Else
                dxSlave = Nothing
            End If
            ReDim ArchPressI(MaxND, nSTAGES)
            ReDim ArchPressJ(MaxND, nSTAGES)
            ReDim RES.M(MaxND, nSTAGES)
            ReDim RES.MYY(MaxND, nSTAGES)
            ReDim RES.VI(MaxND, nSTAGES)
            ReDim RES.VJ(MaxND, nSTAGES)
            ReDim RES.VYI(MaxND, nSTAGES)
            ReDim RES.VYJ(MaxND, nSTAGES)
            ReDim SpLI(MaxND)
            ReDim SpLJ(MaxND)
            ReDim SpRI(MaxND)
            ReDim SpRJ(MaxND)

            ReDim SvL(MaxND, nSTAGES)
            ReDim SvR(MaxND, nSTAGES)
            ReDim EQI(MaxND, nSTAGES)
            ReDim EQJ(MaxND, nSTAGES)
            ReDim EQIw(MaxND, nSTAGES)
            ReDim EQJw(MaxND, nSTAGES)
            ReDim SvTL(MaxND, nSTAGES)
            ReDim SvTR(MaxND, nSTAGES)
            ReDim EI(MaxND, nSTAGES)
            Call Redim_WallSoilSprings(Me, nSTAGES)
            ReDim WpresL(MaxND, nSTAGES)
            ReDim WpresR(MaxND, nSTAGES)
            ReDim uWaveL(MaxND, nSTAGES)
            ReDim uWaveR(MaxND, nSTAGES)
            ReDim uFlowL(MaxND, nSTAGES)
            ReDim uFlowR(MaxND, nSTAGES)
            ReDim iHydL(MaxND, nSTAGES)
            ReDim iHydR(MaxND, nSTAGES)
            ReDim HTL(MaxND, nSTAGES)
            ReDim HTR(MaxND, nSTAGES)
            ReDim QpresI(MaxND, nSTAGES)
            ReDim QpresJ(MaxND, nSTAGES)
            ReDim TpresI(MaxND, nSTAGES)
            ReDim TpresJ(MaxND, nSTAGES)
            ReDim RES.P(MaxND, nSTAGES)





            ReDim PaxialCapCompressionGEO(MaxND, nSTAGES)
            ReDim PaxialCapCompressionGEO_DES(MaxND, nSTAGES)
            ReDim PaxialCapTensionGEO(MaxND, nSTAGES)
            ReDim PaxialCapTensionGEO_DES(MaxND, nSTAGES)
            ReDim PaxialBearingCap(nSTAGES)
            ReDim PaxialBearingCap_DES(nSTAGES)
            ReDim RES.MultL(MaxND, nSTAGES)
            ReDim RES.MultR(MaxND, nSTAGES)
            ReDim RES.VultL(MaxND, nSTAGES)
            ReDim RES.VultR(MaxND, nSTAGES)
            ReDim EIeff(MaxND, nSTAGES)
            ReDim an(MaxND, nSTAGES)
            ReDim RES.StressCheck(MaxND, nSTAGES)
            ReDim RES.StressCheckV(MaxND, nSTAGES)
            ReDim RES.StressCheckM(MaxND, nSTAGES)

            ReDim RES.STRmaxMST(nSTAGES)
            ReDim RES.STRmaxVST(nSTAGES)
            ReDim RES.STRmaxST(nSTAGES)

            ReDim Wnet(MaxND, nSTAGES)
            ReDim WIL(MaxND, nSTAGES)
            ReDim WJL(MaxND, nSTAGES)
            ReDim WI(MaxND, nSTAGES)
            ReDim WJ(MaxND, nSTAGES)
            ReDim RES.DoNotUseBaseWall(MaxND, nSTAGES)
            ReDim RES.FIC(MaxND, nSTAGES)
            ReDim RES.FIS(MaxND, nSTAGES)

            ReDim RES.HoopI(MaxND, nSTAGES)
            ReDim RES.HoopJ(MaxND, nSTAGES)
            ReDim RES.HoopMax(MaxND)
            ReDim RES.HoopMin(MaxND)
            ReDim RES.HoopMaxSigma(MaxND)
            ReDim RES.HoopMinSigma(MaxND)
        End Sub

        ''' <summary>
        ''' Resizes only node n1's IsActive arrays on the four spring sides to nST. The Poisson
        ''' arrays get n1 + 1 node slots and the earthquake arrays become (n1, nST). The spring
        ''' arrays must already hold index n1.
        ''' </summary>
        Sub RedimPoissonEtc(ByRef n1 As Integer, ByRef nST As Integer)
            ReDim nPoissonI(n1)
            ReDim nPoissonJ(n1)
            ReDim SpLI(n1).IsActive(nST)
            ReDim SpLJ(n1).IsActive(nST)
            ReDim SpRI(n1).IsActive(nST)
            ReDim SpRJ(n1).IsActive(nST)
            ReDim EQI(n1, nST)
            ReDim EQJ(n1, nST)
            ReDim EQIw(n1, nST)
            ReDim EQJw(n1, nST)
        End Sub

        ''' <summary>
        ''' Rebuilds RES.MyXML as (nD, n) and puts a new MyXML_Result in every node-stage cell, so
        ''' each cell can be written without a Nothing check.
        ''' </summary>
        Sub Reset_Wall_XMLresults(ByRef nD As Integer, ByRef n As Integer)
            ReDim RES.MyXML(nD, n)
            For d = 0 To nD
                For st = 0 To n
                    RES.MyXML(d, st) = New MyXML_Result
                Next
            Next
        End Sub


        ''' <summary>
        ''' Grows or shrinks the node-indexed envelopes to bound n and keeps existing values; with
        ''' Preserve, new entries start at zero and entries beyond n are dropped.
        ''' </summary>
        Sub RedimPreserveEnvelopeResults(ByRef n As Integer)
            ReDim Preserve RES.MenvN(n)
            ReDim Preserve RES.MenvP(n)
            ReDim Preserve RES.VIenvN(n)
            ReDim Preserve RES.VJenvN(n)
            ReDim Preserve RES.VIenvP(n)
            ReDim Preserve RES.VJenvP(n)
            ReDim Preserve DXenvP(n)
            ReDim Preserve DXenvN(n)
        End Sub
        ''' <summary>
        ''' Clears the capacity and stress-check results for n nodes and nStages stages before they
        ''' are recomputed; the axial forces RES.P are kept unless OptResetAxial is True.
        ''' </summary>
        Sub RedimCapacityAndStressCheckResults(ByRef n As Integer, ByRef nStages As Integer, OptResetAxial As Boolean)

            ReDim RES.DoNotUseBaseWall(n, nStages)
            ReDim RES.MultL(n, nStages)
            ReDim RES.MultR(n, nStages)
            ReDim RES.VultL(n, nStages)
            ReDim RES.VultR(n, nStages)
            If OptResetAxial Then ReDim RES.P(n, nStages)

            ReDim PaxialCapCompressionGEO(n, nStages)
            ReDim PaxialCapTensionGEO(n, nStages)
            ReDim PaxialBearingCap(nStages)
            ReDim RES.StressCheck(n, nStages)
            ReDim RES.StressCheckV(n, nStages)
            ReDim RES.StressCheckM(n, nStages)
            ReDim RES.STRmaxMST(nStages)
            ReDim RES.STRmaxVST(nStages)
            ' FIC and FIS take their node bound from Nd(), the upper bound of RES.EL, not from n,
            ' so RES.EL must be allocated before this call.
            ReDim RES.FIC(Nd, nStages)
            ReDim RES.FIS(Nd, nStages)
        End Sub
        ''' <summary>
        ''' Upper node index, one less than the node count; both GetNd and Nd read RES.EL, which
        ''' must not be Nothing.
        ''' </summary>
        Function GetNd() As Integer
            Return RES.EL.GetUpperBound(0)
        End Function
        Function Nd() As Integer
            Return RES.EL.GetUpperBound(0)
        End Function
        ''' <summary>
        ''' Copies RES.EL into a new list, so callers can change the list without touching the
        ''' stored elevations; returns Nothing when no elevations exist.
        ''' </summary>
        Function GetELevationList() As List(Of Double)
            If RES.EL Is Nothing Then Return Nothing
            Dim myel As New List(Of Double)
            For iEL = 0 To RES.EL.GetUpperBound(0)
                myel.Add(RES.EL(iEL))
            Next
            Return myel
        End Function
        ''' <summary>
        ''' Builds moment envelopes over stages iST1 to iST2; a negative bound means from stage 0,
        ''' or up to the last stage column of RES.M. Mneg and Mpos are reallocated with zeros, so
        ''' Mpos never drops below 0 and Mneg never rises above 0. Moments change sign before
        ''' comparison and are multiplied by the stage wall factor when OptSetUltimate is set.
        ''' Example at one node: RES.M values of 20 and -35 give -20 and 35, so Mpos = 35 and Mneg =
        ''' -20.
        ''' </summary>
        Sub SetEnvelopeMoments(ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef Mneg() As Double, ByRef Mpos() As Double, OptPerUnitLength As Boolean, ByRef OptSetUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim iSTA As Integer = 0
            Dim iSTO As Integer = RES.M.GetUpperBound(1)
            If Not iST2 < 0 Then iSTO = iST2
            If Not iST1 < 0 Then iSTA = iST1
            Dim nd As Integer = RES.M.GetUpperBound(0)
            ReDim Mneg(nd)
            ReDim Mpos(nd)
            Dim FSsf As Double
            For ist = iSTA To iSTO
                FSsf = 1
                ' When the ultimate option is on, DS.Stages must have an entry for every stage in
                ' the range.
                If OptSetUltimate Then FSsf = DS.Stages(ist).FS_STR_Wall
                For iEL As Integer = 0 To nd
                    Mpos(iEL) = Math.Max(Mpos(iEL), -RES.M(iEL, ist) * FSsf)
                    Mneg(iEL) = Math.Min(Mneg(iEL), -RES.M(iEL, ist) * FSsf)
                Next
            Next

            ' The per-unit-length division happens after the envelope is complete; with S = 2.5,
            ' 35 becomes 14.
            If OptPerUnitLength Then
                For iEL As Integer = 0 To nd
                    Mpos(iEL) *= 1 / S
                    Mneg(iEL) *= 1 / S
                Next
            End If

        End Sub
        ''' <summary>
        ''' Shear envelope with the same stage range rules as SetEnvelopeMoments. At each node it
        ''' keeps the largest absolute I-end or J-end shear, scaled by the stage wall factor when
        ''' OptSetUltimate is set. Vshear starts at zero, so a node with no shear in the range stays
        ''' 0. Example: VI = -12 and VJ = 9 in one stage and VI = 10 in another give 12.
        ''' </summary>
        Sub SetEnvelopeShears(ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef Vshear() As Double, OptPerUnitLength As Boolean, ByRef OptSetUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim iSTA As Integer = 0
            Dim iSTO As Integer = RES.M.GetUpperBound(1)
            If Not iST2 < 0 Then iSTO = iST2
            If Not iST1 < 0 Then iSTA = iST1
            ' The node bound comes from RES.M, so RES.VI and RES.VJ must have at least as many
            ' nodes.
            Dim nd As Integer = RES.M.GetUpperBound(0)
            ReDim Vshear(nd)
            Dim FSsf As Double

            For ist = iSTA To iSTO
                FSsf = 1
                If OptSetUltimate Then FSsf = DS.Stages(ist).FS_STR_Wall

                For iEL As Integer = 0 To nd
                    Vshear(iEL) = Math.Max(Vshear(iEL), Math.Abs(RES.VI(iEL, ist)) * FSsf)
                    Vshear(iEL) = Math.Max(Vshear(iEL), Math.Abs(RES.VJ(iEL, ist)) * FSsf)
                Next
            Next

            If OptPerUnitLength Then
                For iEL = 0 To nd
                    Vshear(iEL) *= 1 / S
                Next
            End If
        End Sub
        ''' <summary>
        ''' Returns a string table of 4 columns by nEL + 2 rows. Row 0 holds the headers with units;
        ''' rows 1 to nEL + 1 hold elevation, negative moment, positive moment and shear for each
        ''' node. With no elevations, nEL stays -1 and only the header row is returned. Elevation is
        ''' rounded to 3 decimals and the other values to the project's RoundM and RoundF digits
        ''' before implicit conversion to text.
        ''' </summary>
        Function GenerateEnvelopeCustomTable(ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, OptPerUnitL As Boolean, OptGenUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection) As String(,)
            'iST1 and iST2 correspond to the OTA, SEPAGE, OR OTHER ANALYSIS STAGE RANGE, IF empty {-1 }, assume all following stages
            'Columns have allocation for OutTable   :   
            'Elev  -   NegM  -   posM   -   Shear
            Dim nEL As Integer = -1
            If RES.EL IsNot Nothing Then nEL = RES.EL.GetUpperBound(0)
            Dim nRows As Integer = 1 + nEL
            Dim unitlperL As String = ""
            ' Appends "/" and the length unit to the moment and shear headers only when
            ' per-unit-length values are requested.
            If OptPerUnitL Then unitlperL = "/" & MyI.UnitL

            Dim OutTable(3, nRows) As String
            OutTable(0, 0) = "Elevation (" & MyI.UnitL & ")"
            OutTable(1, 0) = "Neg. Moment (" & MyI.UnitM & unitlperL & ")"
            OutTable(2, 0) = "Pos. Moment (" & MyI.UnitM & unitlperL & ")"
            OutTable(3, 0) = "Shear (" & MyI.UnitF & unitlperL & ")"
            If Not nEL < 0 Then
                Dim mpos(nEL) As Double
                Dim mneg(nEL) As Double
                Dim shr(nEL) As Double
                ' The envelope routines reallocate mneg, mpos and shr through ByRef, which
                ' replaces the arrays declared just above.
                SetEnvelopeMoments(iST1, iST2, mneg, mpos, OptPerUnitL, OptGenUltimate, DS)
                SetEnvelopeShears(iST1, iST2, shr, OptPerUnitL, OptGenUltimate, DS)
                Dim I1 As Integer
                For iEL = 0 To nEL
                    ' Data rows are offset by one because row 0 holds the headers.
                    I1 = iEL + 1
                    OutTable(0, I1) = Math.Round(RES.EL(iEL), 3)
                    OutTable(1, I1) = Math.Round(mneg(iEL), MyI.RoundM)
                    OutTable(2, I1) = Math.Round(mpos(iEL), MyI.RoundM)
                    OutTable(3, I1) = Math.Round(shr(iEL), MyI.RoundF)
                Next
            End If
            Return OutTable
        End Function

        ''' <summary>
        ''' Interpolates column MyN of r at elevation myEL. The scan runs from the bottom node
        ''' upward and uses the first interval with RES.EL(i) &lt;= myEL &lt;= RES.EL(i - 1), so an
        ''' elevation that falls exactly on a node is taken from the interval below it. If no
        ''' interval brackets myEL, for example above RES.EL(0), the loop ends and the function
        ''' returns 0, the default Double.
        ''' </summary>
        Function FindValAtEL(ByRef MyN As Integer, ByRef r As Double(,), ByRef myEL As Double) As Double
            Dim i2 As Integer = GetNd()
            For i = i2 To 1 Step -1
                If myEL >= RES.EL(i) And myEL <= RES.EL(i - 1) Then
                    Return Find_VALinBetweenX(myEL, RES.EL(i), r(i, MyN), RES.EL(i - 1), r(i - 1, MyN))
                End If
            Next
        End Function

        ''' <summary>
        ''' Sums over every element whose upper node is at or above ELcut, returns the force from
        ''' column MyN of val, and writes its centroid elevation to ELave. Each element is split
        ''' into a rectangle of val(i) and a triangle of the change to val(i + 1), with both moments
        ''' taken about ELcut. Example: val 0 at EL 10 and 10 at EL 8 with ELcut 8 gives force 10
        ''' and moment 10 x 2/3, so ELave = 8.667. When the force is zero, ELave keeps its incoming
        ''' value.
        ''' </summary>
        Shared Function ForceAndLocation(ByRef val As Double(,), ByRef EL() As Double, ByRef MyN As Integer, ByRef ELcut As Double, ByRef ELave As Double) As Double
            ' A Nothing array gives zero force and leaves ELave as passed.
            If val Is Nothing Then
                'Must be a single surcharge
                Return 0
            End If

            Dim F1, F2, yc As Double
            Dim dl As Double
            For i = 0 To val.GetUpperBound(0) - 1 'EL(0) is the surface elevation
                'calculate force and centorid of local element
                If EL(i) >= ELcut Then
                    dl = EL(i) - EL(i + 1)
                    F1 = dl * (val(i, MyN) + val(i + 1, MyN)) * 0.5
                    F2 = val(i, MyN) * dl * ((0.5 * dl) + EL(i + 1) - ELcut) + 0.5 * (val(i + 1, MyN) - val(i, MyN)) * dl * ((dl / 3) + EL(i + 1) - ELcut)
                    ForceAndLocation += F1
                    yc += F2
                End If

            Next
            If ForceAndLocation <> 0 Then
                ELave = ELcut + yc / ForceAndLocation
            End If

        End Function


        ''' <summary>
        ''' Copies selected result groups into W2. Scalars are always copied, and the flags add
        ''' coordinates, results, pressures and springs. The results group first calls
        ''' W2.RedimWallResults, which reallocates every W2 array to this wall's node and stage
        ''' bounds. Copying pressures or springs without results therefore relies on W2 already
        ''' being sized. Errors in the results and pressures groups are shown in a message box, and
        ''' the remaining groups still run.
        ''' </summary>
        Sub CopyTo(ByRef W2 As WallResults, ByRef DoCopyResults As Boolean, ByRef DoCopyCoordinates As Boolean, ByRef DoCopyPressures As Boolean, ByRef DoCopySprings As Boolean)
            W2.RES.x = RES.x
            W2.S = S
            W2.Spass = Spass
            W2.Sact = Sact
            W2.BMSTL_Check = BMSTL_Check
            If DoCopyCoordinates Then
                W2.RES.Top = RES.Top
                W2.RES.x = RES.x
                W2.RES.y = RES.y
                W2.RES.L = RES.L
                W2.iPass = iPass
            End If
            ' RES.CopyTo receives the same results and coordinate flags.
            RES.CopyTo(W2.RES, DoCopyResults, DoCopyCoordinates)


            Dim nD As Integer
            Dim ie, ist As Integer

            If DoCopyResults Then
                Try
                    nD = Me.Nd() 'if the lagging section forced esoil to be less than retained soil, then there will be fewer length of exposed fill.
                    ' The stage bound comes from RES.iExc, which has one entry per stage.
                    Dim na As Integer = RES.iExc.GetUpperBound(0)
                    W2.Swater = Swater
                    ' Resizing W2 here discards any earlier content of W2's arrays, including its
                    ' springs, before values are copied in.
                    W2.RedimWallResults(na, nD)

                    For ie = 0 To nD
                        W2.RES.EL(ie) = RES.EL(ie)
                    Next
                    For ist = 0 To na
                        W2.RES.iExc(ist) = RES.iExc(ist)
                        W2.RES.iSUR(ist) = RES.iSUR(ist)
                    Next
                    For ie = 0 To nD
                        W2.RES.MenvP(ie) = RES.MenvP(ie)
                        W2.RES.MenvN(ie) = RES.MenvN(ie)
                        W2.RES.Mcrack(ie) = RES.Mcrack(ie)
                        For ist = 0 To na
                            W2.RES.DoNotUseBaseWall(ie, ist) = RES.DoNotUseBaseWall(ie, ist)
                            W2.RES.P(ie, ist) = RES.P(ie, ist)
                            W2.RES.M(ie, ist) = RES.M(ie, ist)
                            W2.RES.VI(ie, ist) = RES.VI(ie, ist)
                            W2.RES.VJ(ie, ist) = RES.VJ(ie, ist)
                            W2.dx(ie, ist) = dx(ie, ist)
                            W2.dz(ie, ist) = dz(ie, ist)
                            W2.an(ie, ist) = an(ie, ist)
                            W2.EI(ie, ist) = EI(ie, ist)
                            W2.WIL(ie, ist) = WIL(ie, ist)
                            W2.WJL(ie, ist) = WJL(ie, ist)
                            W2.WI(ie, ist) = WI(ie, ist)
                            W2.WJ(ie, ist) = WJ(ie, ist)
                            W2.RES.MultL(ie, ist) = RES.MultL(ie, ist)
                            W2.RES.MultR(ie, ist) = RES.MultR(ie, ist)
                            W2.RES.VultL(ie, ist) = RES.VultL(ie, ist)
                            W2.RES.VultR(ie, ist) = RES.VultR(ie, ist)
                            W2.EIeff(ie, ist) = EIeff(ie, ist)
                        Next
                    Next
                    ' The maximum moments and their node indices are copied as scalars.
                    W2.RES.MmaxP = RES.MmaxP
                    W2.RES.MmaxN = RES.MmaxN
                    W2.RES.iMaxP = RES.iMaxP
                    W2.RES.iMaxN = RES.iMaxN
                Catch ex As Exception
                    MsgBox(ex.ToString, , "ERROR COPYING WALL RESULTS")
                End Try
            End If

            ' Pressures are copied into W2's existing arrays without resizing them.
            If DoCopyPressures Then
                Dim na As Integer = RES.iExc.GetUpperBound(0)
                Try
                    nD = Me.Nd()
                    For ie = 0 To nD
                        W2.nPoissonI(ie) = nPoissonI(ie)
                        W2.nPoissonJ(ie) = nPoissonJ(ie)
                        For ist = 0 To na
                            W2.TpresI(ie, ist) = TpresI(ie, ist)
                            W2.TpresJ(ie, ist) = TpresJ(ie, ist)
                            W2.ArchPressI(ie, ist) = ArchPressI(ie, ist)
                            W2.ArchPressJ(ie, ist) = ArchPressJ(ie, ist)
                            W2.QpresI(ie, ist) = QpresI(ie, ist)
                            W2.QpresJ(ie, ist) = QpresJ(ie, ist)
                            W2.WpresL(ie, ist) = WpresL(ie, ist)
                            W2.WpresR(ie, ist) = WpresR(ie, ist)
                            W2.HTL(ie, ist) = HTL(ie, ist)
                            W2.HTR(ie, ist) = HTR(ie, ist)
                            W2.SvTL(ie, ist) = SvTL(ie, ist)
                            W2.SvTR(ie, ist) = SvTR(ie, ist)
                            W2.SvL(ie, ist) = SvL(ie, ist)
                            W2.SvR(ie, ist) = SvR(ie, ist)
                            W2.Wnet(ie, ist) = Wnet(ie, ist)
                            W2.EQI(ie, ist) = EQI(ie, ist)
                            W2.EQJ(ie, ist) = EQJ(ie, ist)
                        Next

                    Next

                Catch ex As Exception
                    MsgBox(ex.ToString, , "ERROR COPYING WALL PRESSURES")
                End Try
            End If

            ' Resizes the spring arrays with Preserve to this wall's node bound, and each node's
            ' stage arrays to this wall's stage bound, before copying. R and Sp are copied per
            ' stage, and the IsActive, Fr and c arrays go through Array_Copy.
            If DoCopySprings Then
                ReDim Preserve W2.SpLI(Nd)
                ReDim Preserve W2.SpLJ(Nd)
                ReDim Preserve W2.SpRI(Nd)
                ReDim Preserve W2.SpRJ(Nd)
                Dim ia As Integer = RES.iExc.GetUpperBound(0)
                For ie = 0 To Me.Nd()
                    Redim_SoilSpringStages(W2.SpLI(ie), ia)
                    Redim_SoilSpringStages(W2.SpLJ(ie), ia)
                    Redim_SoilSpringStages(W2.SpRI(ie), ia)
                    Redim_SoilSpringStages(W2.SpRJ(ie), ia)

                    For ist = 0 To ia
                        W2.SpLI(ie).R(ist) = SpLI(ie).R(ist)
                        W2.SpLJ(ie).R(ist) = SpLJ(ie).R(ist)
                        W2.SpRI(ie).R(ist) = SpRI(ie).R(ist)
                        W2.SpRJ(ie).R(ist) = SpRJ(ie).R(ist)
                        W2.SpLI(ie).Sp(ist) = SpLI(ie).Sp(ist)
                        W2.SpLJ(ie).Sp(ist) = SpLJ(ie).Sp(ist)
                        W2.SpRI(ie).Sp(ist) = SpRI(ie).Sp(ist)
                        W2.SpRJ(ie).Sp(ist) = SpRJ(ie).Sp(ist)

                        Array_Copy(SpLI(ie).IsActive, W2.SpLI(ie).IsActive, -1)
                        Array_Copy(SpLJ(ie).IsActive, W2.SpLJ(ie).IsActive, -1)
                        Array_Copy(SpRI(ie).IsActive, W2.SpRI(ie).IsActive, -1)
                        Array_Copy(SpRJ(ie).IsActive, W2.SpRJ(ie).IsActive, -1)
                        Array_Copy(SpLI(ie).Fr, W2.SpLI(ie).Fr, -1)
                        Array_Copy(SpLJ(ie).Fr, W2.SpLJ(ie).Fr, -1)
                        Array_Copy(SpRI(ie).Fr, W2.SpRI(ie).Fr, -1)
                        Array_Copy(SpRJ(ie).Fr, W2.SpRJ(ie).Fr, -1)
                        Array_Copy(SpLI(ie).c, W2.SpLI(ie).c, -1)
                        Array_Copy(SpLJ(ie).c, W2.SpLJ(ie).c, -1)
                        Array_Copy(SpRI(ie).c, W2.SpRI(ie).c, -1)
                        Array_Copy(SpRJ(ie).c, W2.SpRJ(ie).c, -1)
                    Next
                Next
            End If
            ' BL and BR are copied only when BL exists. RT_Istem is copied in the same step, so it
            ' stays unchanged in W2 when BL is Nothing. Any exception in this block is swallowed.
            Try
                If BL Is Nothing Then Exit Sub 'skip 


                ' BL and BR are each resized to their own upper bound, so they may differ in
                ' length.
                nD = BL.GetUpperBound(0)
                Dim na As Integer = RES.iExc.GetUpperBound(0)
                ReDim W2.BL(nD)
                For ie = 0 To nD
                    W2.BL(ie) = BL(ie)
                Next

                nD = BR.GetUpperBound(0)
                ReDim W2.BR(nD)
                For ie = 0 To nD
                    W2.BR(ie) = BR(ie)
                Next
                W2.RT_Istem = Me.RT_Istem
            Catch ex As Exception
            End Try


        End Sub
        Sub MultiplySoilReaction(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer, ByRef m As Double)
            Dim ie As Integer
            'Less than 0 implies LEFT wall
            If MySide <= 0 Then
                For ie = i1 To i2 - 1
                    SpLJ(ie).R(MyN) *= m
                Next
                For ie = i1 + 1 To i2
                    SpLI(ie).R(MyN) *= m
                Next
                If i1 = 0 Then
                    SpLI(i1).R(MyN) *= m
                End If
                If i2 = Nd() Then
                    SpLJ(i2).R(MyN) *= m
                End If
            Else
                For ie = i1 To i2 - 1
                    SpRJ(ie).R(MyN) *= m
                Next
                For ie = i1 + 1 To i2
                    SpRI(ie).R(MyN) *= m
                Next
                If i1 = 0 Then
                    SpRI(i1).R(MyN) *= m
                End If
                If i2 = Nd() Then
                    SpRJ(i2).R(MyN) *= m
                End If
            End If
        End Sub


        ''' <summary>
        ''' Integrates Sa over nodes i1 to i2 for stage MyN by the trapezoid rule. It uses SpLJ(i)
        ''' and SpLI(i + 1) when MySide is 0 or less, and the right-side pair otherwise. An end
        ''' counts only when its IsActive flag is set; True converts to -1 in Visual Basic, and
        ''' Math.Abs removes that sign. Example: an element from EL 10 to 8 with Sa 5 and 7, both
        ''' active, adds 2 x 0.5 x 12 = 12.
        ''' </summary>
        Function ActiveLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer) As Double
            'good for combined loading 

            If MySide <= 0 Then
                For i = i1 To i2 - 1
                    ActiveLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpLJ(i).Sa(MyN) * SpLJ(i).IsActive(MyN) + SpLI(i + 1).Sa(MyN) * SpLI(i + 1).IsActive(MyN))
                Next
            Else
                For i = i1 To i2 - 1
                    ActiveLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpRJ(i).Sa(MyN) * SpRJ(i).IsActive(MyN) + SpRI(i + 1).Sa(MyN) * SpRI(i + 1).IsActive(MyN))
                Next
            End If


        End Function


        ''' <summary>
        ''' Same integration as ActiveLinearPressureThrust, applied to the Sp values of the active
        ''' springs.
        ''' </summary>
        Function PassiveLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer) As Double
            '''lagging portion contributes to this 
            'good for combined loading 
            If MySide <= 0 Then
                For i = i1 To i2 - 1
                    PassiveLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpLJ(i).Sp(MyN) * SpLJ(i).IsActive(MyN) + SpLI(i + 1).Sp(MyN) * SpLI(i + 1).IsActive(MyN))
                Next
            Else
                For i = i1 To i2 - 1
                    PassiveLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpRJ(i).Sp(MyN) * SpRJ(i).IsActive(MyN) + SpRI(i + 1).Sp(MyN) * SpRI(i + 1).IsActive(MyN))
                Next
            End If


        End Function


        ''' <summary>
        ''' Same integration applied to the So values; CalculateTotalForceXY uses this one for the
        ''' left-side soil force.
        ''' </summary>
        Function AtRestLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer) As Double
            '''lagging portion contributes to this for tension
            'good for combined loading 
            If MySide <= 0 Then
                For i = i1 To i2 - 1
                    AtRestLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpLJ(i).So(MyN) * SpLJ(i).IsActive(MyN) + SpLI(i + 1).So(MyN) * SpLI(i + 1).IsActive(MyN))
                Next
            Else
                For i = i1 To i2 - 1
                    AtRestLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(SpRJ(i).So(MyN) * SpRJ(i).IsActive(MyN) + SpRI(i + 1).So(MyN) * SpRI(i + 1).IsActive(MyN))
                Next


            End If


        End Function
        ''' <summary>
        ''' Trapezoid integration of WpresL or WpresR between nodes i1 and i2; water has no I/J
        ''' split, so both ends come from the node values. Example: 0 at EL 10 and 20 at EL 8 gives
        ''' 20.
        ''' </summary>
        Function WaterLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer) As Double
            '''lagging portion contributes to this 
            'good for combined loading 
            If MySide <= 0 Then
                For i = i1 To i2 - 1
                    WaterLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(WpresL(i, MyN) + WpresL(i + 1, MyN))
                Next
            Else
                For i = i1 To i2 - 1
                    WaterLinearPressureThrust += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(WpresR(i, MyN) + WpresR(i + 1, MyN))
                Next
            End If


        End Function
        ''' <summary>
        ''' Trapezoid integration of surcharge pressure, using QpresJ at the upper node and QpresI
        ''' at the lower node of each element; there is no side argument.
        ''' </summary>
        Function SurchargeLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer) As Double
            '''lagging portion contributes to this 
            'good for combined loading 

            Dim UNI_Surcharge_qp As Double

            For i = i1 To i2 - 1
                UNI_Surcharge_qp += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(QpresJ(i, MyN) + QpresI(i + 1, MyN))
            Next

            Return UNI_Surcharge_qp


        End Function
        ''' <summary>
        ''' Trapezoid integration of EQI plus EQIw at both nodes of each element; the J-side
        ''' earthquake arrays are not read here.
        ''' </summary>
        Function EarthquakeLinearPressureThrust(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer) As Double
            '''lagging portion contributes to this 
            'good for combined loading 

            Dim EQ_qp As Double

            For i = i1 To i2 - 1
                EQ_qp += (RES.EL(i) - RES.EL(i + 1)) * 0.5 * Math.Abs(EQI(i, MyN) + EQIw(i, MyN) + EQI(i + 1, MyN) + EQIw(i + 1, MyN))
            Next

            Return EQ_qp

        End Function
        ''' <summary>
        ''' Thickness-weighted mean of soil modulus E over the elements between nodes i1 and i2
        ''' whose J-end spring is active in stage MyN; ExposedH receives the active thickness.
        ''' Example: active elements 2 and 3 thick with E 1000 and 2000 give (2000 + 6000) / 5 =
        ''' 1600 and ExposedH = 5. With no active element, both results are 0.
        ''' </summary>
        Function AverageEval(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer, ByRef MySL As List(Of Soil), ByRef ExposedH As Double) As Double
            Dim lval As Double
            Dim hval As Double
            If MySide <= 0 Then
                For i = i1 To i2 - 1
                    If SpLJ(i).IsActive(MyN) Then
                        ' The spring's SoilIndex for this stage selects the layer from MySL, so it
                        ' must be a valid index into that list.
                        lval += (RES.EL(i) - RES.EL(i + 1)) * MySL(SpLJ(i).SoilIndex(MyN)).E
                        hval += (RES.EL(i) - RES.EL(i + 1))
                    End If
                Next
            Else
                For i = i1 To i2 - 1
                    If SpRJ(i).IsActive(MyN) Then
                        lval += (RES.EL(i) - RES.EL(i + 1)) * MySL(SpRJ(i).SoilIndex(MyN)).E
                        hval += (RES.EL(i) - RES.EL(i + 1))
                    End If
                Next
            End If


            If hval > 0 Then
                lval *= 1 / hval
            End If
            ExposedH = hval
            Return lval
        End Function
        ''' <summary>
        ''' Like AverageEval, but it averages E times rEur and returns no thickness. The loop runs
        ''' through i2 itself and reads RES.EL(i2 + 1), so i2 must be below the last node index.
        ''' </summary>
        Function AverageEur(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer, ByRef MySL As List(Of Soil)) As Double
            Dim lval As Double
            Dim hval As Double
            If MySide <= 0 Then
                For i = i1 To i2
                    If SpLJ(i).IsActive(MyN) Then
                        lval += (RES.EL(i) - RES.EL(i + 1)) * MySL(SpLJ(i).SoilIndex(MyN)).E * MySL(SpLJ(i).SoilIndex(MyN)).rEur
                        hval += (RES.EL(i) - RES.EL(i + 1))
                    End If
                Next
            Else
                For i = i1 To i2
                    If SpRJ(i).IsActive(MyN) Then
                        lval += (RES.EL(i) - RES.EL(i + 1)) * MySL(SpRJ(i).SoilIndex(MyN)).E * MySL(SpRJ(i).SoilIndex(MyN)).rEur
                        hval += (RES.EL(i) - RES.EL(i + 1))
                    End If
                Next
            End If


            If hval > 0 Then
                lval *= 1 / hval
            End If

            Return lval
        End Function

        ''' <summary>
        ''' Smooths the left-side I-end Sa values of stage MyN in place and mirrors them into SpLJ.
        ''' Without I1 and I2, it finds the first and last node with positive Sa and sums only the
        ''' positive values; with them, it sums I1 to I2. Either way the sum is divided by the index
        ''' span Imax - Imin, not by the count: I1 = 2, I2 = 6 and a sum of 50 give 12.5. Spikes may
        ''' be clipped first, then smoothing passes repeat while spikes remain.
        ''' </summary>
        Sub Smooth_SPLI_l(ByRef MyN As Integer, Optional ByVal I1 As Integer = -1, Optional ByVal I2 As Integer = -1, Optional RemoveextremeValues As Boolean = False, Optional ByVal errorparameter As Double = 1)
            SmoothingBoolean = True
            Dim Imin As Integer = -1
            Dim Imax As Integer = 0
            Dim average_spring As Double = 0
            If I1 = -1 And I2 = -1 Then
                For i = 0 To SpLI.Length - 1

                    If Imin = -1 And SpLI(i).Sa(MyN) > 0 Then
                        Imin = i
                        average_spring += SpLI(i).Sa(MyN)
                    ElseIf Imin > -1 And SpLI(i).Sa(MyN) > 0 Then
                        Imax = i
                        average_spring += SpLI(i).Sa(MyN)
                    End If

                Next
            Else
                For i = I1 To I2
                    average_spring += SpLI(i).Sa(MyN)
                Next
                Imin = I1
                Imax = I2
            End If
            average_spring /= (Imax - Imin)

            ' A value is clipped when it exceeds the previous node's value by more than
            ' average_spring x errorparameter; it is then set to that product and copied to the J
            ' end. Example: average 12.5, errorparameter 1, previous 10 and current 30 give 12.5.
            If RemoveextremeValues Then 'remove extreme to avoid over smoothing the values
                For i = Imin + 1 To Imax - 1
                    If i > 0 Then
                        If SpLI(i).Sa(MyN) > average_spring * errorparameter + SpLI(i - 1).Sa(MyN) Then
                            Dim sx As Boolean = True
                            While sx
                                If SpLI(i).Sa(MyN) > average_spring * errorparameter + SpLI(i - 1).Sa(MyN) Then
                                    SpLI(i).Sa(MyN) = average_spring * errorparameter
                                Else
                                    sx = False
                                End If
                            End While
                            SpLJ(i).Sa(MyN) = SpLI(i).Sa(MyN)
                        End If
                    End If
                Next
            End If
            Dim Ilist As List(Of Double)
            While SmoothingBoolean = True


                SmoothingBoolean = False

                ' A spike is a node whose jumps to both neighbours each exceed twice the jump
                ' between those neighbours. Each While iteration always runs the smoothing pass
                ' below; this check only decides whether another iteration follows.
                For i = Imin + 2 To Imax - 2
                    If i > 1 Then
                        If (Math.Abs(SpLI(i).Sa(MyN) - SpLI(i - 1).Sa(MyN)) > Math.Abs(SpLI(i + 1).Sa(MyN) - SpLI(i - 1).Sa(MyN)) * 2 And Math.Abs(SpLI(i).Sa(MyN) - SpLI(i + 1).Sa(MyN)) > Math.Abs(SpLI(i + 1).Sa(MyN) - SpLI(i - 1).Sa(MyN)) * 2) Then
                            SmoothingBoolean = True
                        End If
                    End If
                Next

                ' Each node from index 2 up to Imax - 1 is replaced by a blend of its two
                ' neighbours, in index order, so later nodes see values already smoothed. The
                ' neighbours come back unchanged, and all three are copied to the J end.
                For i = Imin + 1 To Imax - 1
                    If i > 1 Then
                        Ilist = ExponentialSmoothing(SpLI(i - 1).Sa(MyN), SpLI(i).Sa(MyN), SpLI(i + 1).Sa(MyN))
                        SpLI(i - 1).Sa(MyN) = Ilist(0)
                        SpLI(i).Sa(MyN) = Ilist(1)
                        SpLI(i + 1).Sa(MyN) = Ilist(2)

                        SpLJ(i).Sa(MyN) = SpLI(i).Sa(MyN)
                        SpLJ(i - 1).Sa(MyN) = SpLI(i - 1).Sa(MyN)
                        SpLJ(i + 1).Sa(MyN) = SpLI(i + 1).Sa(MyN)
                    End If

                Next
            End While

        End Sub

        ''' <summary>
        ''' Right-side counterpart of Smooth_SPLI_l: the same averaging, clipping and smoothing
        ''' steps on the SpRI Sa values, mirrored into SpRJ.
        ''' </summary>
        Sub Smooth_SPRI_R(ByRef MyN As Integer, Optional ByVal I1 As Integer = -1, Optional ByVal I2 As Integer = -1, Optional RemoveextremeValues As Boolean = False, Optional ByVal errorparameter As Double = 1)
            SmoothingBoolean = True
            Dim Imin As Integer = -1
            Dim Imax As Integer = 0
            Dim average_spring As Double = 0
            If I1 = -1 And I2 = -1 Then
                For i = 0 To SpRI.Length - 1

                    If Imin = -1 And SpRI(i).Sa(MyN) > 0 Then
                        Imin = i
                        average_spring += SpRI(i).Sa(MyN)
                    ElseIf Imin > -1 And SpRI(i).Sa(MyN) > 0 Then
                        Imax = i
                        average_spring += SpRI(i).Sa(MyN)
                    End If

                Next
            Else
                For i = I1 To I2
                    average_spring += SpRI(i).Sa(MyN)
                Next
                Imin = I1
                Imax = I2
            End If
            average_spring /= (Imax - Imin)

            If RemoveextremeValues Then 'remove extreme to avoid over smoothing the values
                For i = Imin + 1 To Imax - 1
                    If i > 0 Then
                        If SpRI(i).Sa(MyN) > average_spring * errorparameter + SpRI(i - 1).Sa(MyN) Then
                            Dim sx As Boolean = True
                            While sx
                                If SpRI(i).Sa(MyN) > average_spring * errorparameter + SpRI(i - 1).Sa(MyN) Then
                                    SpRI(i).Sa(MyN) = average_spring * errorparameter
                                Else
                                    sx = False
                                End If
                            End While
                            SpRJ(i).Sa(MyN) = SpRI(i).Sa(MyN)
                        End If
                    End If
                Next
            End If
            Dim Ilist As List(Of Double)
            While SmoothingBoolean = True


                SmoothingBoolean = False

                For i = Imin + 2 To Imax - 2
                    If i > 1 Then
                        If (Math.Abs(SpRI(i).Sa(MyN) - SpRI(i - 1).Sa(MyN)) > Math.Abs(SpRI(i + 1).Sa(MyN) - SpRI(i - 1).Sa(MyN)) * 2 And Math.Abs(SpRI(i).Sa(MyN) - SpRI(i + 1).Sa(MyN)) > Math.Abs(SpRI(i + 1).Sa(MyN) - SpRI(i - 1).Sa(MyN)) * 2) Then
                            SmoothingBoolean = True
                        End If
                    End If
                Next

                For i = Imin + 1 To Imax - 1
                    If i > 1 Then
                        Ilist = ExponentialSmoothing(SpRI(i - 1).Sa(MyN), SpRI(i).Sa(MyN), SpRI(i + 1).Sa(MyN))
                        SpRI(i - 1).Sa(MyN) = Ilist(0)
                        SpRI(i).Sa(MyN) = Ilist(1)
                        SpRI(i + 1).Sa(MyN) = Ilist(2)

                        SpRJ(i).Sa(MyN) = SpRI(i).Sa(MyN)
                        SpRJ(i - 1).Sa(MyN) = SpRI(i - 1).Sa(MyN)
                        SpRJ(i + 1).Sa(MyN) = SpRI(i + 1).Sa(MyN)
                    End If

                Next
            End While

        End Sub

        ''' <summary>
        ''' Counterpart of Smooth_SPLI_l that works on the Sp values of the left-side springs
        ''' instead of Sa.
        ''' </summary>
        Sub Smooth_SPLI_l_pass(ByRef MyN As Integer, Optional ByVal I1 As Integer = -1, Optional ByVal I2 As Integer = -1, Optional RemoveextremeValues As Boolean = False, Optional ByVal errorparameter As Double = 1)
            SmoothingBoolean = True
            Dim Imin As Integer = -1
            Dim Imax As Integer = 0
            Dim average_spring As Double = 0
            If I1 = -1 And I2 = -1 Then
                For i = 0 To SpLI.Length - 1

                    If Imin = -1 And SpLI(i).Sp(MyN) > 0 Then
                        Imin = i
                        average_spring += SpLI(i).Sp(MyN)
                    ElseIf Imin > -1 And SpLI(i).Sp(MyN) > 0 Then
                        Imax = i
                        average_spring += SpLI(i).Sp(MyN)
                    End If

                Next
            Else
                For i = I1 To I2
                    average_spring += SpLI(i).Sp(MyN)
                Next
                Imin = I1
                Imax = I2
            End If
            average_spring /= (Imax - Imin)

            If RemoveextremeValues Then 'remove extreme to avoid over smoothing the values
                For i = Imin + 1 To Imax - 1
                    If i > 0 Then
                        If SpLI(i).Sp(MyN) > average_spring * errorparameter + SpLI(i - 1).Sp(MyN) Then
                            Dim sx As Boolean = True
                            While sx
                                If SpLI(i).Sp(MyN) > average_spring * errorparameter + SpLI(i - 1).Sp(MyN) Then
                                    SpLI(i).Sp(MyN) = average_spring * errorparameter
                                Else
                                    sx = False
                                End If
                            End While
                            SpLJ(i).Sp(MyN) = SpLI(i).Sp(MyN)
                        End If
                    End If
                Next
            End If
            Dim Ilist As List(Of Double)
            While SmoothingBoolean = True


                SmoothingBoolean = False

                For i = Imin + 2 To Imax - 2
                    If i > 1 Then
                        If (Math.Abs(SpLI(i).Sp(MyN) - SpLI(i - 1).Sp(MyN)) > Math.Abs(SpLI(i + 1).Sp(MyN) - SpLI(i - 1).Sp(MyN)) * 2 And Math.Abs(SpLI(i).Sp(MyN) - SpLI(i + 1).Sp(MyN)) > Math.Abs(SpLI(i + 1).Sp(MyN) - SpLI(i - 1).Sp(MyN)) * 2) Then
                            SmoothingBoolean = True
                        End If
                    End If
                Next

                For i = Imin + 1 To Imax - 1
                    If i > 1 Then
                        Ilist = ExponentialSmoothing(SpLI(i - 1).Sp(MyN), SpLI(i).Sp(MyN), SpLI(i + 1).Sp(MyN))
                        SpLI(i - 1).Sp(MyN) = Ilist(0)
                        SpLI(i).Sp(MyN) = Ilist(1)
                        SpLI(i + 1).Sp(MyN) = Ilist(2)

                        SpLJ(i).Sp(MyN) = SpLI(i).Sp(MyN)
                        SpLJ(i - 1).Sp(MyN) = SpLI(i - 1).Sp(MyN)
                        SpLJ(i + 1).Sp(MyN) = SpLI(i + 1).Sp(MyN)
                    End If

                Next
            End While

        End Sub

        ''' <summary>
        ''' Counterpart that works on the right-side Sp values and mirrors them into SpRJ.
        ''' </summary>
        Sub Smooth_SPRI_R_pass(ByRef MyN As Integer, Optional ByVal I1 As Integer = -1, Optional ByVal I2 As Integer = -1, Optional RemoveextremeValues As Boolean = False, Optional ByVal errorparameter As Double = 1)
            SmoothingBoolean = True
            Dim Imin As Integer = -1
            Dim Imax As Integer = 0
            Dim average_spring As Double = 0
            If I1 = -1 And I2 = -1 Then
                For i = 0 To SpRI.Length - 1

                    If Imin = -1 And SpRI(i).Sp(MyN) > 0 Then
                        Imin = i
                        average_spring += SpRI(i).Sp(MyN)
                    ElseIf Imin > -1 And SpRI(i).Sp(MyN) > 0 Then
                        Imax = i
                        average_spring += SpRI(i).Sp(MyN)
                    End If

                Next
            Else
                For i = I1 To I2
                    average_spring += SpRI(i).Sp(MyN)
                Next
                Imin = I1
                Imax = I2
            End If
            average_spring /= (Imax - Imin)

            If RemoveextremeValues Then 'remove extreme to avoid over smoothing the values
                For i = Imin + 1 To Imax - 1
                    If i > 0 Then
                        If SpRI(i).Sp(MyN) > average_spring * errorparameter + SpRI(i - 1).Sp(MyN) Then
                            Dim sx As Boolean = True
                            While sx
                                If SpRI(i).Sp(MyN) > average_spring * errorparameter + SpRI(i - 1).Sp(MyN) Then
                                    SpRI(i).Sp(MyN) = average_spring * errorparameter
                                Else
                                    sx = False
                                End If
                            End While
                            SpRJ(i).Sp(MyN) = SpRI(i).Sp(MyN)
                        End If
                    End If
                Next
            End If
            Dim Ilist As List(Of Double)
            While SmoothingBoolean = True


                SmoothingBoolean = False

                For i = Imin + 2 To Imax - 2
                    If i > 1 Then
                        If (Math.Abs(SpRI(i).Sp(MyN) - SpRI(i - 1).Sp(MyN)) > Math.Abs(SpRI(i + 1).Sp(MyN) - SpRI(i - 1).Sp(MyN)) * 2 And Math.Abs(SpRI(i).Sp(MyN) - SpRI(i + 1).Sp(MyN)) > Math.Abs(SpRI(i + 1).Sp(MyN) - SpRI(i - 1).Sp(MyN)) * 2) Then
                            SmoothingBoolean = True
                        End If
                    End If
                Next

                For i = Imin + 1 To Imax - 1
                    If i > 1 Then
                        Ilist = ExponentialSmoothing(SpRI(i - 1).Sp(MyN), SpRI(i).Sp(MyN), SpRI(i + 1).Sp(MyN))
                        SpRI(i - 1).Sp(MyN) = Ilist(0)
                        SpRI(i).Sp(MyN) = Ilist(1)
                        SpRI(i + 1).Sp(MyN) = Ilist(2)

                        SpRJ(i).Sp(MyN) = SpRI(i).Sp(MyN)
                        SpRJ(i - 1).Sp(MyN) = SpRI(i - 1).Sp(MyN)
                        SpRJ(i + 1).Sp(MyN) = SpRI(i + 1).Sp(MyN)
                    End If

                Next
            End While

        End Sub


        ''' <summary>
        ''' Returns Sp1, the mean of Sp1 and Sp3, and Sp3; for 10 and 20 the middle becomes 15.
        ''' </summary>
        Function SmoothingDiference2(ByRef Sp1 As Double, ByRef Sp2 As Double, ByRef Sp3 As Double)
            Dim SList = New List(Of Double)
            SList.Add(Sp1)
            SList.Add((Sp1 + Sp3) / 2)
            SList.Add(Sp3)
            Return SList
        End Function

        ''' <summary>
        ''' Returns the three values with the middle one replaced by a 70/30 blend of the outer two,
        ''' weighted toward the larger. Example: Sp1 = 10 and Sp3 = 20 give 0.3 x 10 + 0.7 x 20 =
        ''' 17, and reversing them also gives 17; equal outer values return that value.
        ''' </summary>
        Function ExponentialSmoothing(ByRef Sp1 As Double, ByRef Sp2 As Double, ByRef Sp3 As Double)
            Dim SList = New List(Of Double)
            SList.Add(Sp1)
            If Sp1 > Sp3 Then
                SList.Add(Sp1 * 0.7 + Sp3 * 0.3)
            ElseIf Sp1 < Sp3 Then
                SList.Add(Sp1 * 0.3 + Sp3 * 0.7)
            Else
                SList.Add(Sp1 * 0.5 + Sp3 * 0.5)
            End If
            SList.Add(Sp3)
            Return SList
        End Function

        ''' <summary>
        ''' Cosine of the angle between RES.xAxisRAD and the reference angle, both in radians: 1
        ''' when aligned, -1 when opposite and near 0 when perpendicular.
        ''' </summary>
        Function GlobalAxisXdirection(ByRef AngREFrad As Double) As Double
            Return Math.Cos(RES.xAxisRAD - AngREFrad)
        End Function
        ''' <summary>
        ''' Turns that cosine into a layout direction: 1 for the same sense, -1 for the opposite
        ''' sense and 0 only when the cosine is exactly zero. Example: xAxisRAD 0 and reference pi
        ''' give -1.
        ''' </summary>
        Function DrawScaleSimple(ByRef AngREFrad As Double) As Double
            'determine if global x axis is the same as drawing axis
            ' if so, then layout the reference from left to right.
            'if not then layout from the right to left
            Dim ax As Double = GlobalAxisXdirection(AngREFrad)
            If ax > 0 Then
                Return 1
            ElseIf ax < 0 Then
                Return -1
            Else
                Return 0
            End If

        End Function
        ''' <summary>
        ''' Trapezoid integral of the left-side wave plus flood pressures over the full node range
        ''' for stage MyN.
        ''' </summary>
        Function WaveAndFloodForcesLineLoad(ByRef MyN As Integer) As Double
            Dim F1 As Double
            For i = 0 To RES.EL.GetUpperBound(0) - 1 'EL(0) is the surface elevation
                F1 += (0.5 * (uWaveL(i, MyN) + uWaveL(i + 1, MyN))) * (RES.EL(i) - RES.EL(i + 1))
                F1 += (0.5 * (uFlowL(i, MyN) + uFlowL(i + 1, MyN))) * (RES.EL(i) - RES.EL(i + 1))
            Next
            Return F1
        End Function
        ''' <summary>
        ''' Elevation of the resultant of the left-side wave and flood pressures. Moments are summed
        ''' about the lowest node elevation, with the rectangular part at mid-element and the
        ''' triangular change at two thirds of the element height above its lower node. Example: one
        ''' element from EL 10 to 8 with pressures 0 and 6 gives force 6 and moment 6 x 4/3 = 8, so
        ''' the result is 8 + 8/6 = 9.33. If the force or the moment is zero, the lowest elevation
        ''' is returned.
        ''' </summary>
        Function WaveFloodForceMomentCenter(ByRef MyN As Integer) As Double
            'MyN stage iteration
            Dim F2, F3, yc As Double
            Dim xi, xj As Double
            Dim WavePorRef As Integer = RES.EL.GetUpperBound(0)
            Dim WavePoint As Double = RES.EL(WavePorRef)
            yc = WavePoint
            For i = 0 To RES.EL.GetUpperBound(0) - 1 'EL(0) is the surface elevation
                ' xi and xj combine wave and flood pressure at the upper and lower node of the
                ' element.
                xi = uWaveL(i, MyN) + uFlowL(i, MyN)
                xj = uWaveL(i + 1, MyN) + uFlowL(i + 1, MyN)
                F2 += 0.5 * (xi + xj) * (RES.EL(i) - RES.EL(i + 1))
                F3 += xi * (RES.EL(i) - RES.EL(i + 1)) * (0.5 * (RES.EL(i) - RES.EL(i + 1)) + RES.EL(i + 1) - WavePoint) +
                    0.5 * (xj - xi) * (RES.EL(i) - RES.EL(i + 1)) * ((2 * (RES.EL(i) - RES.EL(i + 1)) / 3) + RES.EL(i + 1) - WavePoint)
            Next
            If F2 <> 0 And F3 <> 0 Then
                yc = F3 / F2
                yc += WavePoint
            End If
            Return yc
        End Function
        Function TotalStressAtNode(ByRef i As Integer, ByRef MyN As Integer, ByVal IsInode As Boolean, ByVal IncludeWaveB As Boolean, SOIL_PRESSURE_TYPE As Integer) As Double
            If IncludeWaveB Then
                TotalStressAtNode += uWaveL(i, MyN) + uFlowL(i, MyN)
            End If

            If IsInode Then
                TotalStressAtNode += EQI(i, MyN) + EQIw(i, MyN) + QpresI(i, MyN)
                Select Case SOIL_PRESSURE_TYPE
                    Case -1
                    Case 1

                        TotalStressAtNode += SpLI(i).So(MyN)
                    Case Else
                        TotalStressAtNode += SpLI(i).Sa(MyN)
                End Select
            Else
                TotalStressAtNode += EQJ(i, MyN) + EQJw(i, MyN) + QpresJ(i, MyN)
                Select Case SOIL_PRESSURE_TYPE
                    Case -1
                    Case 1
                        TotalStressAtNode += SpLJ(i).So(MyN)
                    Case Else
                        TotalStressAtNode += SpLJ(i).Sa(MyN)
                End Select
                'It must be active
            End If
            TotalStressAtNode += WpresL(i, MyN)


        End Function

        ''' <summary>
        ''' Same resultant-elevation method as WaveFloodForceMomentCenter, applied to
        ''' TotalStressAtNode, with the J-end value at the upper node and the I-end value at the
        ''' lower node of each element.
        ''' </summary>
        Function TotalForceMomentCenter(ByRef MyN As Integer, ByVal IncludeWaveB As Boolean, SOIL_PRESSURE_TYPE As Integer) As Double
            'MyN stage iteration
            Dim F2, F3, yc As Double
            Dim xi, xj As Double
            Dim WPorRef As Integer = RES.EL.GetUpperBound(0)
            Dim WPoint As Double = RES.EL(WPorRef)
            yc = WPoint
            For i = 0 To RES.EL.GetUpperBound(0) - 1 'EL(0) is the surface elevation
                xi = TotalStressAtNode(i, MyN, False, IncludeWaveB, SOIL_PRESSURE_TYPE) 'I column i stress left
                xj = TotalStressAtNode(i + 1, MyN, True, IncludeWaveB, SOIL_PRESSURE_TYPE)
                F2 += 0.5 * (xi + xj) * (RES.EL(i) - RES.EL(i + 1))
                F3 += xi * (RES.EL(i) - RES.EL(i + 1)) * (0.5 * (RES.EL(i) - RES.EL(i + 1)) + RES.EL(i + 1) - WPoint) +
                    0.5 * (xj - xi) * (RES.EL(i) - RES.EL(i + 1)) * ((2 * (RES.EL(i) - RES.EL(i + 1)) / 3) + RES.EL(i + 1) - WPoint)
            Next
            If F2 <> 0 And F3 <> 0 Then
                yc = F3 / F2
                yc += WPoint
            End If
            Return yc
        End Function


        ''' <summary>
        ''' Adds the left-side thrusts from AtRestLinearPressureThrust, water, surcharge, earthquake
        ''' and wave-flood over all nodes, scales the sum by S and returns it as a vector along
        ''' RES.xAxisRAD. Example: a total of 100 with xAxisRAD = pi/2 gives X near 0 and Y = 100. A
        ''' total of zero or less returns Nothing, while missing elevations return New NODE(False).
        ''' </summary>
        Function CalculateTotalForceXY(ByRef MyN As Integer, TYPE_SOIL_PRESSURE As Integer) As NODE
            If RES.EL Is Nothing Then Return New NODE(False)
            Dim ie0, ie1 As Integer
            Dim F_SoilPressure, F_Surcharge, F_EQ, F_EQpresDirect As Double
            Dim E_RES As Double
            Dim TotF As Double

            ie1 = RES.EL.GetUpperBound(0)
            ie0 = 0

            ' Only the left side (-1) enters the total, over nodes 0 to the last node.
            F_SoilPressure = AtRestLinearPressureThrust(MyN, ie0, ie1, -1) * S
            E_RES = WaterLinearPressureThrust(MyN, 0, ie1, -1) * S

            F_Surcharge = SurchargeLinearPressureThrust(MyN, 0, ie1) * S
            F_EQ = EarthquakeLinearPressureThrust(MyN, 0, ie1) * S 'only inertial forces

            F_EQpresDirect = WaveAndFloodForcesLineLoad(MyN) * S
            TotF = F_SoilPressure + (E_RES + F_Surcharge + F_EQ + F_EQpresDirect)
            If TotF <= 0 Then
                Return Nothing
            Else
                Dim beta, Xvect, Yvect As Double
                beta = RES.xAxisRAD
                Xvect = Math.Cos(beta)
                Yvect = Math.Sin(beta)
                Return New NODE(False) With {.X = TotF * Xvect, .Y = TotF * Yvect}
            End If
        End Function

        ''' <summary>
        ''' Records the largest and smallest axial force RES.P over all nodes for stage MyN. Both
        ''' start from 0, so PmaxST is never negative and PminST never positive. Values of 5, -3 and
        ''' 2 give 5 and -3, while all-positive values leave PminST at 0.
        ''' </summary>
        Sub SetMaxMinAxialForces(ByRef MyN As Integer)


            RES.PmaxST(MyN) = 0
            RES.PminST(MyN) = 0
            Dim ie As Integer
            For ie = 0 To RES.EL.GetUpperBound(0)
                RES.PmaxST(MyN) = Math.Max(RES.P(ie, MyN), RES.PmaxST(MyN))
                RES.PminST(MyN) = Math.Min(RES.P(ie, MyN), RES.PminST(MyN))
            Next
        End Sub

    End Class

End Module
End Namespace
