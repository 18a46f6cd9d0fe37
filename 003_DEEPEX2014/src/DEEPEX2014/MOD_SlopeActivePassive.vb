Imports DeepEx2014

Namespace DEEPEX2014
Partial Public Module MOD_SlopeActivePassive

    ''' <summary>
    ''' Marks the active and passive pressure results of every stage as not calculated, on the left
    ''' wall and, if used, the right wall, so they are recalculated.
    ''' </summary>
    Public Sub ActivePassiveAutoSearchResetCalc(ByRef DS As MOD_DesignSectionClass.DesignSection)

        Dim i As Integer
        Dim numStages As Integer = DS.GetNumberOfStages

        ' The bound is inclusive, so it visits numStages + 1 entries, and S must hold an index
        ' numStages on each wall touched.
        For i = 0 To numStages
            'SETUP ACTIVE EVENTS OBJECT
            If DS.Staging(0).S(i).ActiveCFS Is Nothing = False Then

                ' An existing calculator is kept and only flagged for recalculation, so its other
                ' state survives; one is created only where the slot is Nothing.
                DS.Staging(0).S(i).ActiveCFS.IsCalculated = False

            Else
                'DIM DS.ACTIVEEVENTS(I) AND SETUP NEW OBJECT
                DS.Staging(0).S(i).ActiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo)

            End If

            'SETUP PASSIVE EVENTS OBJECT
            If DS.Staging(0).S(i).PassiveCFS Is Nothing = False Then

                DS.Staging(0).S(i).PassiveCFS.IsCalculated = False

            Else
                'DIM DS.PASSIVEEVENTS(I) AND SETUP NEW OBJECT
                DS.Staging(0).S(i).PassiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo)

            End If

        Next i


        ' The second wall, Staging(1), is reset only when UseRightWall is True, and it is never
        ' read otherwise.
        If DS.UseRightWall = True Then


            numStages = DS.GetNumberOfStages

            For i = 0 To numStages
                'SETUP ACTIVE EVENTS OBJECT
                If DS.Staging(1).S(i).ActiveCFS Is Nothing = False Then

                    DS.Staging(1).S(i).ActiveCFS.IsCalculated = False

                Else
                    'DIM DS.ACTIVEEVENTS(I) AND SETUP NEW OBJECT
                    DS.Staging(1).S(i).ActiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo)

                End If

                'SETUP PASSIVE EVENTS OBJECT
                If DS.Staging(1).S(i).PassiveCFS Is Nothing = False Then

                    DS.Staging(1).S(i).PassiveCFS.IsCalculated = False

                Else
                    'DIM DS.PASSIVEEVENTS(I) AND SETUP NEW OBJECT
                    DS.Staging(1).S(i).PassiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo)

                End If
            Next i


        End If


    End Sub


    '************************************************************************************
    'CLASS: CriticalFailureSearch
    'PURPOSE: SEARCH FOR CRITICAL FAILURE SURFACE ON SINGLE SLIDE MODE
    '         AND STORE IN CLASS TO WORK ON.. MAIN ROUTINE FOR ANALYSIS
    'METHOD          INPUT/OUT
    'AnalyzeActiveSurfaceAutoIteration
    '************************************************************************************


    Partial Class CriticalFailureSearch
        Inherits SlidingSurface


        'INPUT PARAMAETERS TO SET UP
        Public PTbase As ModMain.Dpoint 'TOE POINT OF WALL IF EXISTS OR WHERE WE WILL SEARCH FOR THE TOE, USUALLY BOTTOM
        Public SlopeStabIsCalculated As Boolean 'SLOPE STABILITY NOT CALCULATED AND SEARCHED FROM SCRATCH
        Public SLPcrit As SlopePoint 'POINT WITHIN THE CRITICAL SEARCH AREA WHERE STRENGTH CONTROLS
        Public XlimitMIN As Double 'LEFT BOUNDARY FOR CRITICAL FAILURE SEARCH
        Public XlimitMAX As Double 'RIGHT BOUND FOR CRITICAL FAILURE SEARCH
        Public nPoints As Integer 'NUMBER OF SLICES USED IN DELETAIL SEARCH (NGREATERTHAN OR EQUAL TO 13
        Public MyDXtol As Double 'TOLERANCE USED TO VECTOR GRAPHICS
        Public MyDXstart As Double 'DX AUTO SEARCH VALUE
        Public DXslice As Double 'THIS VALUE CAN'T BE LOWER THAN 0.5FT AND GOTTA TREAD LIGTH WITH LOWER VALUES THAN 1FT
        Public SL As SlopeSearch 'SEARCH ID


        Public FX As Double 'FX AFTER CALCULATION
        Public FXnoEQ As Double
        Public FX_EQ As Double  'EQ FX FORCE
        Public Zact As Double


        'OUTPUT PARAMETERS
        Public MySurface As SlidingSurface  'SURFACE
        Public ThrustIsCalculated As Boolean 'TRUE IF PASSED.. NO NEED TO RECALCULATE 
        Public MyRS_Side As Integer
        Public MyDetect As DetectionPath
        Public Is3D As Boolean 'CALCULATE IN 3D
        Public Width3D As Double 'WIDTH IN 3D
        Public RC_Side As Double 'O OR 1 IF FS* IS INTENDED TO ADDRESS THE LEFT OR RIGHT SIDE AFTER 3D EFFECT IS RESOLVED WITH A SINGLE 2D SEARCH
        Public UseSVE3DLimit As Boolean
        Public SVE3Dmax As Double
        Public IncludeNailsInRes As Boolean
        '/SLOPE STABILITY/////////////////////////////////////
        'SLOPE STABILITY SEARCH ALGORITHM ////////////////////////////////////////
        Public InitialIncrementType As Integer = 1 'EXPONENTIAL OR EQUAL
        ''' <summary>
        ''' Values for InitialIncrementType.
        ''' </summary>
        Public Const InitialIncrement_Equal As Integer = 0
        Public Const InitialIncrement_Exponential As Integer = 1

        Public StepIncrement As Double = 1.25

        Public SearchAlgorithm As Integer = 0
        ''' <summary>
        ''' Values for SearchAlgorithm. This routine sets the auto iteration fields of SL.
        ''' </summary>
        Public Const SearchAlg_AutoIteration As Integer = 0
        Public Const SearchAlg_SimulatedAnnealing As Integer = 1
        Public Const SearchAlg_PSO As Integer = 2

        Public SASpeedMode As Integer = 1
        ''' <summary>
        ''' Values for SASpeedMode.
        ''' </summary>
        Public Const SASpeed_Fast As Integer = 1
        Public Const SASpeed_Balanced As Integer = 2
        Public Const SASpeed_Thorough As Integer = 3
        Public Const SASpeed_MaxQuality As Integer = 4


        Private MyForcePSOParams As ForcePSO_Parameters
        Private MyForcePSOStats As ForcePSO_Statistics
        Private MyForceSwarm() As ForcePSO_Particle 'ARRAY OF PARTICLES THAT ARE SEARCHING FOR MINIMUM SLIDING SURFACE
        Private GlobalBestSurface As SurfaceLine
        Private GlobalBestForce As Double

        Private ForcePSO_Random As New Random


        ''' <summary>
        ''' Prepares the search setup from the design section for stage MyN and then runs the search
        ''' within the horizontal limits. FX and ThrustIsCalculated are reset on entry.
        ''' </summary>
        Public Sub AnalyzeActiveSurfaceAutoIteration(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SF As SlidingSurface, ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef MyFRM As FormMainNew,
                                                     ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByVal OptUseCustomSurface As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)

            ' Cleared first so that an early exit never leaves an earlier run's thrust marked as
            ' done.
            ThrustIsCalculated = False
            FX = 0

            Dim tempUserCode As New General_SoilCode
            ' The temporary soil code is reset before it is filled for stage MyN, so no values
            ' carry over from an earlier stage.
            Reset_SoilCode(tempUserCode)
            Dim UserSoilCase1 As Integer = DS.Return_CurrentUserSoilCode
            DS.Return_TempUserCode(MyN, UserSoilCase1, tempUserCode)

            SL = DS.SlopeSR(0)

            'ADD INITIAL AUTO DX SLIDING SURFACE CASE

            SL.AUTO_DXi = MyDXstart
            ' The vertical start step uses the same value as the horizontal one.
            SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints
            ' A positive DXslice only caps the slice width and never widens it. With SL.DX = 2 and
            ' DXslice = 1 the width becomes 1, and with DXslice = 3 it stays 2. Zero or a negative
            ' value leaves SL.DX unchanged.
            If DXslice > 0 Then
                SL.DX = Math.Min(SL.DX, DXslice)
            End If
            SL.AUTO_MaxIter = 1000

            ' This must run before YlimMIN and YlimMax are read below, because they are the
            ' out-of-plane limits it sets.
            Me.SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)

            Dim UseSlopeCodeB As Boolean = False

            Dim y3Dmin As Double = Me.YlimMIN
            Dim y3Dmax As Double = Me.YlimMax
            Dim Xground() As Double = Nothing
            Dim Zground() As Double = Nothing
            SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            ' Setup ends here, and the overload below runs the search with the ground arrays and
            ' 3D limits built above.
            AnalyzeActiveSurfaceAutoIteration(MyN, DS, tempUserCode, MyB, MySoils, SF, TXT_Up, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)


        End Sub
        Public Sub AnalyzeActiveSurfaceAutoIteration(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SF As SlidingSurface, ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, _
                                                              ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)


            'SET UP AUTOSEARCH LIMITS, OTHERWISE USER INPUT
            If DR_Side <= 0 Then
                ' Searching on the left side, the left end of the surface ranges between the
                ' limits and the right end stays fixed at the toe.
                SL.AUTO_XLmin = XlimitMIN
                SL.AUTO_XLmax = XlimitMAX
                SL.AUTO_XRmax = PTbase.X
                SL.AUTO_XRmin = PTbase.X
            Else
                ' Otherwise the sides are swapped: the left end is held at the toe and the right
                ' end ranges between the limits.
                SL.AUTO_XLmax = PTbase.X
                SL.AUTO_XLmin = PTbase.X
                SL.AUTO_XRmin = XlimitMIN
                SL.AUTO_XRmax = XlimitMAX
            End If


            '************************************************************************************
            'ROUTINE FOR SLIDING MODE USED TO IDENTIFY THE CRITICAL FAILURE SURFACE
            'INPUT FROM THE SF.SL, THE SLOPESEARCH ROUTINE SET UP WITH THE TOE POINTS AND XVALUES LIMIT
            'INPUT: SF -SlopeSearchSR (SF.SL IS SLOPESEARCH ROUTINE TO WORK WITH)
            'INPUT: SL.AUTO_XLmin ,SL.AUTO_XLmax, SL.AUTO_XRmin, SL.AUTO_XRmax
            'USE ANALYZEACTIVESURFACE ROUTINE TO IDENTIFY THE MINIMUM SURFACE WITHIN DEL-X AUTO ITERATION LIMITS
            '************************************************************************************
            SL.AUTO_Use = True 'TURN AUTO ITERATION MODE ON
            SL.Type = 1 'SET SLIDING MODE
            '************************************************************************************
            'EXECUTE ANALYSIS
            '
            'FINDS THE MINIMUM FACTOR OF SAFETY USING AUTO ITERATION ROUTINE
            'RECORDS THE MINIMUM SLIDING SURFACE (F.S. SLOPE FOR THRUST)
            '
            Dim SurfaceL As New SurfaceLine
            Dim RS_Side As New SurfaceLine

            Dim MyCustomSurfaces As List(Of SurfaceLine)
            Dim DetectionSurface As SurfaceLine
            If OptUseCustomSurface = True Then


                ' Only the first custom surface of stage MyN is analysed. The list must hold at
                ' least one element, or indexing it raises an exception.
                MyCustomSurfaces = DS.Staging(0).S(MyN).CustomSlopeSurface
                DetectionSurface = MyCustomSurfaces(0)
                AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, Windex, SF, TXT_Up, UserSoilCase1,
                                                      DS.UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin,
                                                      y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, DetectionSurface, MyScratch, OptRecordScratch, P3, False, False)
                ' Whatever the full analysis leaves in DetectionSurface is stored back in the
                ' stage's list, so that result is kept with the stage.
                MyCustomSurfaces(0) = DetectionSurface
            Else


                AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, Windex, SF, TXT_Up, UserSoilCase1,
                                                      DS.UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, RS_Side, MyScratch, OptRecordScratch, P3, False, False)
            End If

            ' This stays last so it works on the state left by the completed search.
            Copy(Me, SF)


        End Sub

    End Class

End Module
End Namespace
