' Holds, summarizes and reports per-stage pile results: axial capacities and stress ratios,
' depth-capacity and installation-torque curves, per-node lateral P-Y results, and lateral
' push-over curves. Redim_ResultsNstages must run before any stage is filled, because it sizes the
' per-stage arrays to one common stage count, and RedimStressPoint sizes each stage's node arrays.
' Summary methods such as DetermineCriticalLoadsAndStages, SetMaxMinValuesFromAllStages and the
' UpdateLateral family scan those arrays and write governing stages and envelope values into
' shared scalar fields. The Generate methods turn the same data into String(,) tables whose first
' index is the column and second the row, with rows 0 and 1 holding titles and units when headers
' are included. The UpdateCorrelation and DrawTorqueGraph methods plot the same data.
Namespace DEEPEX2014
''' <summary>
''' Two free helpers for load-settlement curves sit beside the results class and the structures it
''' stores: StressPoint for per-node arrays, PYpileResult for per-node forces, and the push-over and
''' settlement curve records.
''' </summary>
Public Module MOD_HelicalPileResults

    ''' <summary>
    ''' Copies a load-settlement curve into P2 through Mod_Math.Array_Copy for P and y. Name is
    ''' copied only when the source has one, so an unnamed source leaves the target's existing name
    ''' in place. POS is not copied, so P2 keeps whatever position it already had.
    ''' </summary>
    Public Sub CopyPYresponse(ByRef P1 As PYresponse, ByRef P2 As PYresponse)
        Mod_Math.Array_Copy(P1.P, P2.P)
        Mod_Math.Array_Copy(P1.y, P2.y)
        If P1.Name <> "" Then P2.Name = P1.Name
    End Sub

    ''' <summary>
    ''' Copies the curve and then scales only the settlement axis. Example: y = {0, 0.5, 1.0} with
    ''' ymult = 2 becomes {0, 1, 2}, while P is unchanged. Because P2 is passed ByRef, the caller's
    ''' structure receives the new arrays.
    ''' </summary>
    Public Sub CopyPYresponseAndMultY(ByRef P1 As PYresponse, ByRef P2 As PYresponse, ByRef ymult As Double)
        CopyPYresponse(P1, P2)
        If P2.y IsNot Nothing Then
            For i = 0 To P2.y.GetUpperBound(0)
                P2.y(i) *= ymult
            Next
        End If
        ' A curve whose loads are all zero carries no stiffness, so it is replaced by the two
        ' points (0, 0) and (0.001, 1). Example: P = {0, 0, 0} with y = {0, 2, 4} becomes P = {0,
        ' 0.001} and y = {0, 1}. In that case the ymult scaling just applied is discarded, because
        ' y is re-created.
        If P2.y IsNot Nothing Then
            'if all loads are zero a minimal response is set
            Dim allZero As Boolean = True
            For i = 0 To P2.P.GetUpperBound(0)
                If P2.P(i) <> 0 Then
                    allZero = False
                    Exit For
                End If
            Next
            If allZero Then
                ReDim P2.P(0 To 1)
                ReDim P2.y(0 To 1)
                P2.P(0) = 0
                P2.y(0) = 0
                P2.P(1) = 0.001
                P2.y(1) = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' This object was design to track result in a project scheme where Helicalpile results
    ''' applied to: 
    ''' 1. Individual prebored pile
    ''' 2. group of piles applied RAKED piles 
    '''   - for verical pile the lateral resuls will be results from P-Y lateral analysis at the
    '''     top of the PILE, and loads will be filled with the results from the previsious PILE-CAP
    '''     design.
    '''   - for RAKED pile the resuls for Axial will be, latqeral resultd for the PY analisys adn
    '''     loads will be filled with the results from the previsious PILE-CAP design.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class HelicalPileResults
        ''' <summary>
        ''' Every array declared with () in this block is indexed by stage, and Redim_ResultsNstages
        ''' sizes each one to 0..nST. The same index therefore refers to the same construction stage
        ''' in Fx, PallGEO, StressCheckGEOcomp, StressPoints, LateralPY and the rest, and copy or
        ''' summary methods rely on that alignment.
        ''' </summary>
        Public Fx() As Double ' maximum Tip load
        Public FxTension() As Double ' maximum TENSION load
        Public LoadVx() As Double       'capacity for lateral earth press
        Public LoadVy() As Double       'capacity for lateral earth press
        Public LoadMxx() As Double       'capacity for lateral earth press
        Public LoadMyy() As Double       'capacity for lateral earth press
        ''
        Public IsActive() As Boolean        'keeps track is the results are DESIGNED and ACTIVE
        Public ResultsExist() As Boolean    'keeps track if the results are CALCULATED and availabale
        Public Flat() As Double      'maximum axial load value that will be assigned (it can be down side for SLAB only)
        Public M() As Double         'maximum moment that will be assigned as results (it can be down side for SLAB only)
        Public MxALL() As Double    'maximum Resultant horizotanl load (taken at Z=0) (SERVICE stress)
        Public MxULT() As Double    'Ultimate Capacity
        ' heavy pile:
        Public MyALL() As Double    'maximum Resultant horizotanl load (taken at Z=0) (SERVICE stress)
        Public MyULT() As Double    'Ultimate Capacity


        'results are expressed in STRESS RATIO (demand / capacity ratio)
        'if STRESS RATIO<=1 than no problem, >1 failure
        Public StressCheck() As Double
        ''' <summary>
        ''' Stress ratios are demand divided by capacity, so 0.8 means 80 % used and anything at or
        ''' above 1 pushes CalculationState to 2 in DetermineCriticalLoadsAndStages. The GEO and STR
        ''' arrays split compression and tension so that each direction can govern on its own.
        ''' </summary>
        Public StressCheckGEO() As Double         'geotechnical stress check (compression)
        Public StressCheckGEOcomp() As Double     'geotechnical stress check for compressive loads
        Public StressCheckGEOtension() As Double     'geotechnical stress check for TENSION loads

        'Structural stress check
        Public StressCheckSTR() As Double         'geotechnical stress check (compression) SUMMARY
        Public StressCheckSTRcomp() As Double     ' geotechnical stress check (compression) 
        Public StressCheckSTRtension() As Double     ' geotechnical stress check (tension) 

        ''' <summary>
        ''' Per-pile scalar maxima over the current stages. StressCheckMaxSTR only grows through
        ''' DetermineCriticalStructuralCheck, and SupportStressColor reads these values when
        ''' StressResultB is 1.
        ''' </summary>
        Public StressCheckMax As Double 'maximum stress ratio for this stage
        Public StressCheckMaxSTR As Double 'maximum stress ratio for this stage
        Public StressCheckMaxGEO As Double 'maximum stress ratio for this stage
        Public StressCheckMaxGEOcomp As Double 'maximum stress ratio for this stage
        Public StressCheckMaxGEOtension As Double 'maximum stress ratio for this stage

        'ALLOWABLE BEARING CAPACITY
        'Jan 2012
        'all capacities that will be REPORTED:

        Public Pall() As Double
        ''' <summary>
        ''' Reported capacities per stage. DetermineCriticalLoadsAndStages takes PallGEO and
        ''' PallGEOtension of the governing stage as RmaxComp and RmaxTension. CopyStageResults
        ''' moves every one of them per stage.
        ''' </summary>
        Public Pult() As Double
        Public PallSTR() As Double     'Jan_2012
        Public PallGEO() As Double     'Jan_2012
        Public PallGEOtension() As Double       'Jan_2012
        Public PultSTR() As Double     'Jan_2012
        Public PultGEO() As Double     'Jan_2012
        Public PultGEOtension() As Double       'Jan_2012
        Public PallSTRtension() As Double
        Public PultSTRtension() As Double
        Public PallTension() As Double
        Public PultTension() As Double

        ''' <summary>
        ''' maximum load in the defnided LOAD case
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmax As Double
        ''' <summary>
        ''' maximum load in the force ratio (horizontal force/vertical force) 
        ''' </summary>
        ''' <remarks></remarks>
        Public Rmax As Double   '
        ''' <summary>
        ''' SetMaxMinValuesFromAllStages sets Rmax to the largest Fx over all stages and Rmin to the
        ''' smallest FxTension over all stages.
        ''' </summary>
        Public Rmin As Double   '

        ' GLOBAL MAX:
        ''' <summary>
        ''' maximum load in the defnided LOAD case for ALL stages
        ''' </summary>
        ''' <remarks></remarks>
        Public RmaxGlobal As Double
        ''' <summary>
        ''' maximum load in the force ratio (horizontal force/vertical force)
        ''' </summary>
        ''' <remarks></remarks>
        Public RminGlobal As Double   '
        'results are expressed in STRESS RATIO (demand / capacity ratio)
        'if STRESS RATIO<=1 than no problem, >1 failure
        Public StressCheckMaxGlobal As Double '
        ''' <summary>
        ''' SupportStressColor reads these global maxima when StressResultB is 2, after the
        ''' per-stage values in StressCheck arrays and the per-stage maxima above.
        ''' </summary>
        Public StressCheckMaxSTRGlobal As Double '
        Public StressCheckMaxGEOGlobal As Double '

        'pile iS CHECKED here
        Public iSTmaxCHK As Integer       'stget index that has the largest STRESS RATIO
        'pile cap iS DESIGNED here
        Public iSTmaxSTR As Integer       'stget index that has the largest STRESS RATIO
        ''' <summary>
        ''' Stage indexes that point into the per-stage arrays; they must stay within 0..nST after
        ''' any call to Redim_ResultsNstages.
        ''' </summary>
        Public iSTmaxGEO As Integer       'stget index that has the largest STRESS RATIO
        Public iSTmaxGEOtension As Integer       'stget index that has the largest STRESS RATIO
        Public iSTmaxGEOcomp As Integer       'stget index that has the largest STRESS RATIO

        Public FS_ULT() As Double 'safety factor ratio
        Public FS_GEO() As Double 'safety factor ratio

        Public CapGEOcalc() As String
        Public CapSTRcalc() As String


        Public Tsteel() As Double    'maximum thickness
        Public Tprotection() As Double    'maximum thickness
        Public TlossProtect() As Double
        Public TlossSteel() As Double
        ''' <summary>
        ''' Redim_ResultsNstages gives one HelicPlateResults per plate, indexes 0..nPlates, and each
        ''' plate carries its own per-stage storage through RedimStages.
        ''' </summary>
        Public MyPlates() As MOD_Helical.HelicPlateResults ' plate capacity is reported here
        ''' <summary>
        ''' One StressPoint per stage. Each holds parallel arrays over the pile's nodes, sized by
        ''' RedimStressPoint, and the GetMax and envelope methods read PYpileRES from it.
        ''' </summary>
        Public StressPoints() As StressPoint ' here are all additional results that are 3D by nature
        'shaft and cylinder only
        Public FXshaftGEO() As Double
        Public FXshaftTensionGEO() As Double
        Public FXshaftGEO_ULT() As Double

        '
        Public FXcylinderGEO() As Double 'axila load for just a cylinder capacity (can be Disign or Ultimate)

        Public FXcylinderGEO_Tension() As Double 'axila load in tension for just a cylinder capacity (can be Disign or Ultimate)
        Public FXcylinderGEO_ULT() As Double 'axila load for just a cylinder capacity (Ultimate)
        ''' <summary>
        ''' Per-stage axial capacities split by mechanism (shaft, cylinder, individual plates,
        ''' cylinder method), each in design, ultimate and tension variants. CopyStageResults copies
        ''' each one stage by stage.
        ''' </summary>
        Public FXindividualPlate() As Double
        Public FXindividualPlate_ULT() As Double
        Public FXindividualPlateTension() As Double
        Public FXindividualPlateTension_ULT() As Double
        Public FXcylinderMethod() As Double
        Public FXcylinderMethod_ULT() As Double
        Public FXcylinderMethod_Tension() As Double
        Public FXcylinderMethod_Tension_ULT() As Double
        'these are for piles that do not have a 
        Public MyTipPlate As New MOD_Helical.HelicPlateResults 'collects the results for the tipplate (could be multiple plates)

        Public FXshaftCylinderGEO() As Double 'shaft + cylinder capacity (used when cylinder is FRONT)
        Public FXshaftCylinderGEO_ULT() As Double 'shaft + cylinder capacity (used when cylinder is FRONT)
        Public FXshaftCylinderGEOtension() As Double 'shaft + cylinder capacity (used when cylinder is FRONT)
        Public Lunbraced() As Double
        'Capacity VS DEPTH
        'these only results that should be generated for HELICAL PILES
        'in most instances the pile termination depth is very small
        'so this is just for the deeper pile applications
        Public FdepthCOMP() As Double
        ''' <summary>
        ''' Depth-capacity curve: FdepthCOMP, FdepthTEN and their ultimate versions hold one value
        ''' per entry of Zdepth. RedimPreserveDepthResults grows all five together and
        ''' EraseDepthResults clears them together. GenerateDepthCapacityTable indexes the Fdepth
        ''' arrays by Zdepth's bound, so they must stay the same length.
        ''' </summary>
        Public FdepthTEN() As Double
        Public FdepthCOMP_ULT() As Double
        Public FdepthTEN_ULT() As Double
        Public Zdepth() As Double
        ''' <summary>
        ''' Per-stage load-settlement curve, indexed like the other per-stage arrays.
        ''' </summary>
        Public PYresponse() As PYresponse '(was oroginaly used only for sand)
        ''' <summary>
        ''' Per-stage settlement-criteria results. Redim_ResultsNstages sizes each stage's inner
        ''' arrays to PileSettlementCriteria's bound, so Pult(j), yUlt(j), Pall(j) and yAll(j)
        ''' belong to criterion j.
        ''' </summary>
        Public PYcriteria() As PYresponseList '(both Sand and Clay)
        'Torque installaltion
        Public TorqueIsCalculated As Boolean
        ''' <summary>
        ''' Ztorque and TtorqueCalc form a torque-versus-distance-along-pile curve.
        ''' TorqueIsCalculated decides whether GenerateTorqueInstallationTable prints rows, and
        ''' DrawTorqueGraph turns Ztorque into elevations using the pile angle.
        ''' </summary>
        Public Ztorque() As Double
        Public TtorqueCalc() As Double
        Public TorqueRequired As Double

        'auditability
        Public MyXML() As MOD_XmlResults.MyXML_Result

        'lateral analysis
        Public LateralPY() As LateralPileStagePYresults
        ''' <summary>
        ''' Per-stage push-over curves for the x and y directions. Each point pairs a top deflection
        ''' DX with a lateral force Fx and a maximum moment M. The UpdateLateral methods also write
        ''' the reported values back into each stage's entry.
        ''' </summary>
        Public LateralPY_YY() As LateralPileStagePYresults
        ''' <summary>
        ''' Governing push-over points for x, y and the vector-combined direction, filled by
        ''' UpdateLateralCriticalDX, UpdateLateralCriticalDY and UpdateLateralCriticalDcomb or by
        ''' the DXreport variants.
        ''' </summary>
        Public LateralCritical As LateralPilePushOverResult
        Public LateralCritical_YY As LateralPilePushOverResult
        Public LateralCritical_COMB As LateralPilePushOverResult
        ''' <summary>
        ''' Governing axial values written by DetermineCriticalLoadsAndStages. FmaxComp and
        ''' FmaxTension are demands, RmaxComp and RmaxTension are design resistances, and the RATmax
        ''' fields are their ratios, all taken from the stage with the highest compression or
        ''' tension ratio.
        ''' </summary>
        Public FmaxComp As Double       'force that is used to design BUCLING
        Public RmaxComp As Double      ' maximum compressive resistance is 
        Public FmaxTension As Double
        Public RmaxTension As Double    ' maximum PULL resistane. Orinarily used to DESIGN
        Public RATmaxTension As Double  ' ratio, Demand/Capacity
        Public RATmaxCompression As Double  ' ratio, Demand/Capacity
        ''' <summary>
        ''' Stage indexes of the governing compression and tension checks;
        ''' DetermineCriticalLoadsAndStages resets both to 0 before scanning.
        ''' </summary>
        Public iCritComp As Integer
        Public iCritTen As Integer
        ''' <summary>
        ''' DetermineCriticalLoadsAndStages resets this to -1 and YmaxComp_PY to 0; a negative value
        ''' stays here until other code stores a capacity.
        ''' </summary>
        Public RmaxComp_PY As Double    ' Capacity PY in compression
        ' LRFD verification of service limits state
        Public YmaxComp_PY As Double    'Settlement at the yalimit PY
        Public RallComp_PY As Double    'load at the allowable PY)
        Public YallComp_PY As Double    'Settlement at the Allowable PY
        ''' <summary>
        ''' Set only to 1 or 2 in this class: 2 when STRmax is at least 1 after
        ''' DetermineCriticalLoadsAndStages, otherwise 1.
        ''' </summary>
        Public CalculationState As Integer 'calculation status
        'LOADING SUMMARY, used for PILE CAP / BASE_PLATE design
        Public Px_Group, Py_Group, Pz_Group As New MOD_FootingCalculator.PYred
        Public Pz_Bearing_Group As New MOD_FootingCalculator.PYred

        ''' <summary>
        ''' Created empty with the object; no method shown here adds to it or clears it.
        ''' </summary>
        Public soilMeshResults As New List(Of MOD_PileCapResults.SoilmeshResults)

        ''' <summary>
        ''' Envelope values across all stages, all rewritten by SetMaxMinValuesFromAllStages. The Dz
        ''' pair keeps a signed maximum and minimum, which GetReportDZ compares by magnitude.
        ''' </summary>
        Public Vxmax As Double
        Public Vymax As Double
        Public VxyMAX As Double
        Public Mxmax As Double
        Public Mymax As Double
        Public McombMax As Double
        Public Dxmax As Double
        Public Dymax As Double
        Public DxyMAX As Double
        Public DzMax As Double
        Public DzMin As Double
        ''' <summary>
        ''' Adds one P-Dx curve for stage MyN to the picker, with deflection on x and force on y,
        ''' and only when ResultsExist(MyN) is True. The axis titles are left as the caller set
        ''' them.
        ''' </summary>
        Public Sub UpdateCorrelationControlPYlateral(ByRef LatR As LateralPileStagePYresults,
                                                   ByRef CVP_PY As correlationControl.CorrelationValuePicker,
                                                   ByRef MyN As Integer)
            '
            '
            '
            If ResultsExist(MyN) Then
                ' Any error, for example an empty LatR.PY entry or a picker failure, is swallowed,
                ' so the call simply adds no curve.
                Try
                    If LatR.PY IsNot Nothing Then
                        Dim dx(), px() As Double
                        Dim myU As Integer = LatR.PY.GetUpperBound(0)
                        ReDim px(myU)
                        ReDim dx(myU)
                        For i = 0 To myU
                            px(i) = LatR.PY(i).Fx
                            dx(i) = LatR.PY(i).DX
                        Next
                        ' The curve label embeds the stage number so curves from several calls can
                        ' be told apart in the picker's list.
                        Dim mc As New correlationControl.GraphCurve("P-Dx (stage " & MyN & ")",
                                                                Color.Black, dx, px)
                        CVP_PY.addCurve(mc, True)
                        CVP_PY.showPanel(False)

                    End If

                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Sets axis titles for the chosen direction and then adds one force-versus-deflection
        ''' curve per stage that is active and has results. OptShowYY = True reads LateralPY_YY,
        ''' otherwise LateralPY.
        ''' </summary>
        Public Sub UpdateCorrelationControlPYlateralAllStages(ByRef CVP_PY As correlationControl.CorrelationValuePicker,
                                                           ByVal OptShowYY As Boolean)
            ' Symbol counter shared across stages. It is incremented before use and reset once it
            ' passes 10, so successive curves get symbols 1 through 11 and then start again at 1.
            Dim mySyb As Integer = 0
            If OptShowYY = True Then
                CVP_PY.XAxisTitle = "Lateral displacement y-y (" & Project3D.GeneralInfo.UnitD & ")"
                CVP_PY.YAxisTitle = "Lateral load Fy (" & Project3D.GeneralInfo.UnitF & ")"

                ' The loop runs to IsActive's bound and indexes ResultsExist and LateralPY_YY with
                ' the same i, so all three arrays must have been sized together by
                ' Redim_ResultsNstages.
                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY_YY(i).PY IsNot Nothing Then
                                Dim dx(), py() As Double
                                Dim myU As Integer = Me.LateralPY_YY(i).PY.GetUpperBound(0)
                                ReDim py(myU)
                                ReDim dx(myU)
                                For j = 0 To myU
                                    py(j) = Me.LateralPY_YY(i).PY(j).Fx
                                    dx(j) = Me.LateralPY_YY(i).PY(j).DX
                                Next
                                Dim mc As New correlationControl.GraphCurve("P-Dy (stage " & i & ")",
                                                                        Color.Black, dx, py)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                CVP_PY.XAxisTitle = "Lateral displacement x-x (" & Project3D.GeneralInfo.UnitD & ")"
                CVP_PY.YAxisTitle = "Lateral load Fx (" & Project3D.GeneralInfo.UnitF & ")"

                ' Same as the y-y branch but for the x direction. A failing stage is skipped
                ' through the empty Catch and does not advance the symbol counter.
                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY(i).PY IsNot Nothing Then
                                Dim dx(), px() As Double
                                Dim myU As Integer = Me.LateralPY(i).PY.GetUpperBound(0)
                                ReDim px(myU)
                                ReDim dx(myU)
                                For j = 0 To myU
                                    px(j) = Me.LateralPY(i).PY(j).Fx
                                    dx(j) = Me.LateralPY(i).PY(j).DX
                                Next
                                Dim mc As New correlationControl.GraphCurve("P-Dx (stage " & i & ")",
                                                                        Color.Black, dx, px)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Same stage loop as the force plot, but it plots the maximum moment M of each push-over
        ''' point against its deflection DX, in the y-y or x-x direction chosen by OptShowYY.
        ''' </summary>
        Public Sub UpdateCorrelationControlMYlateralAllStages(ByRef CVP_PY As correlationControl.CorrelationValuePicker,
                                                           ByRef OptShowYY As Boolean)
            Dim mySyb As Integer = 0
            If OptShowYY = True Then
                CVP_PY.XAxisTitle = "Lateral displacement y-y (" & Project3D.GeneralInfo.UnitD & ")"
                CVP_PY.YAxisTitle = "Maximum moment My (" & Project3D.GeneralInfo.UnitM & ")"

                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY_YY(i).PY IsNot Nothing Then
                                Dim dx(), my() As Double
                                Dim myU As Integer = Me.LateralPY_YY(i).PY.GetUpperBound(0)
                                ReDim my(myU)
                                ReDim dx(myU)
                                ' Each point pairs the stage's moment with the deflection at which
                                ' it occurs, so the x values follow the push-over order stored in
                                ' PY.
                                For j = 0 To myU
                                    my(j) = Me.LateralPY_YY(i).PY(j).M
                                    dx(j) = Me.LateralPY_YY(i).PY(j).DX
                                Next
                                Dim mc As New correlationControl.GraphCurve("M-Dy (stage " & i & ")",
                                                                        Color.Black, dx, my)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                CVP_PY.XAxisTitle = "Lateral displacement x-x (" & Project3D.GeneralInfo.UnitD & ")"
                CVP_PY.YAxisTitle = "Maximum moment Mx (" & Project3D.GeneralInfo.UnitM & ")"

                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY(i).PY IsNot Nothing Then
                                Dim dx(), mx() As Double
                                Dim myU As Integer = Me.LateralPY(i).PY.GetUpperBound(0)
                                ReDim mx(myU)
                                ReDim dx(myU)
                                For j = 0 To myU
                                    mx(j) = Me.LateralPY(i).PY(j).M
                                    dx(j) = Me.LateralPY(i).PY(j).DX
                                Next
                                Dim mc As New correlationControl.GraphCurve("M-Dx (stage " & i & ")",
                                                                        Color.Black, dx, mx)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Plots maximum moment against lateral force for each active stage with results, so
        ''' deflection drops out. In the y-y branch the array named DX actually receives the Fx
        ''' values.
        ''' </summary>
        Public Sub UpdateCorrelationControlPMlateralAllStages(ByRef CVP_PY As correlationControl.CorrelationValuePicker,
                                                           ByRef OptShowYY As Boolean)
            Dim mySyb As Integer = 0
            If OptShowYY = True Then
                CVP_PY.XAxisTitle = "Lateral load Fy (" & Project3D.GeneralInfo.UnitF & ")"
                CVP_PY.YAxisTitle = "Max. moment My (" & Project3D.GeneralInfo.UnitM & ")"
                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY_YY(i).PY IsNot Nothing Then
                                Dim DX(), my() As Double
                                Dim myU As Integer = Me.LateralPY_YY(i).PY.GetUpperBound(0)
                                ReDim my(myU)
                                ReDim DX(myU)
                                For j = 0 To myU
                                    my(j) = Me.LateralPY_YY(i).PY(j).M
                                    DX(j) = Me.LateralPY_YY(i).PY(j).Fx
                                Next
                                Dim mc As New correlationControl.GraphCurve("Py-My (stage " & i & ")",
                                                                        Color.Black, DX, my)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                CVP_PY.XAxisTitle = "Lateral load Fx (" & Project3D.GeneralInfo.UnitF & ")"
                CVP_PY.YAxisTitle = "Max. moment Mx (" & Project3D.GeneralInfo.UnitM & ")"
                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.ResultsExist(i) = True And Me.IsActive(i) Then
                        Try
                            If Me.LateralPY(i).PY IsNot Nothing Then
                                Dim pX(), mx() As Double
                                Dim myU As Integer = Me.LateralPY(i).PY.GetUpperBound(0)
                                ReDim mx(myU)
                                ReDim pX(myU)
                                For j = 0 To myU
                                    mx(j) = Me.LateralPY(i).PY(j).M
                                    pX(j) = Me.LateralPY(i).PY(j).Fx
                                Next
                                Dim mc As New correlationControl.GraphCurve("Px-Mx (stage " & i & ")",
                                                                        Color.Black, pX, mx)
                                mySyb = mySyb + 1
                                mc.Symbol = mySyb
                                CVP_PY.addCurve(mc, True)
                                CVP_PY.showPanel(False)
                                If mySyb > 10 Then mySyb = 0
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If


        End Sub
        ''' <summary>
        ''' Re-creates all per-stage arrays with upper bound nST, so the pile holds nST + 1 stages.
        ''' Example: nST = 3 gives indexes 0..3. Apart from IsActive (optionally) and the D_Shaft
        ''' data inside stress points, previous stage data is discarded, so this must run before any
        ''' stage results are written.
        ''' </summary>
        Public Sub Redim_ResultsNstages(ByVal nST As Integer,
         ByVal RedimPreserveActive As Boolean, ByRef nPlates As Integer)
            Dim L As Integer = nST
            ' With RedimPreserveActive, IsActive keeps its flags for the stages that still fit and
            ' new stages start as False; without it, every stage starts inactive.
            If RedimPreserveActive = True Then
                ReDim Preserve IsActive(0 To nST)
            Else
                ReDim IsActive(0 To nST)
            End If
            ReDim MxALL(0 To L)
            ReDim MxULT(0 To L)
            ReDim MyALL(0 To L)
            ReDim MyULT(0 To L)
            ReDim Fx(0 To L)
            ReDim FxTension(0 To L)
            ReDim LoadVx(0 To L)
            ReDim LoadVy(0 To L)
            ReDim LoadMxx(0 To L)
            ReDim LoadMyy(0 To L)

            ReDim M(0 To L)
            ReDim Flat(0 To L)

            ReDim FS_ULT(0 To L)
            ReDim FS_GEO(0 To L)

            ReDim Pall(0 To L)
            ReDim Pult(0 To L)
            ReDim PallSTR(0 To L)
            ReDim PallGEO(0 To L)
            ReDim PallGEOtension(0 To L)
            ReDim PultSTR(0 To L)
            ReDim PultGEO(0 To L)
            ReDim PultGEOtension(0 To L)

            ReDim PallGEO(0 To L)
            ReDim PultSTR(0 To L)
            '-----TENSION
            ReDim PultSTRtension(0 To L)
            ReDim PallSTRtension(0 To L)
            ReDim PallTension(0 To L)
            ReDim PultTension(0 To L)
            '
            ReDim ResultsExist(0 To L)

            'results are expressed in STRESS RATIO (demand / capacity ratio)
            'if STRESS RATIO<=1 than no problem, >1 failure
            ReDim StressCheckGEO(0 To L)
            ReDim StressCheckGEOcomp(0 To L)
            ReDim StressCheckGEOtension(0 To L)

            ReDim StressCheckSTR(0 To L)
            ReDim StressCheckSTRcomp(0 To L)
            ReDim StressCheckSTRtension(0 To L)

            ReDim StressCheck(0 To L)
            ReDim StressCheckGEO(0 To L)

            ReDim CapSTRcalc(0 To L)
            ReDim CapGEOcalc(0 To L)

            'maximum thickness
            ReDim Tsteel(0 To L)
            ReDim Tprotection(0 To L)
            ReDim TlossSteel(0 To L)
            ReDim TlossProtect(0 To L)
            'collect all points results
            ReDim StressPoints(0 To L)
            '''''''''''''''''''''shaft and cylinder only
            ReDim FXshaftGEO(0 To L)
            ReDim FXshaftTensionGEO(0 To L)
            ReDim FXshaftGEO_ULT(0 To L)
            ReDim FXcylinderGEO(0 To L)
            ReDim FXcylinderGEO_Tension(0 To L)
            ReDim FXcylinderGEO_ULT(0 To L)
            ReDim FXindividualPlate(0 To L)
            ReDim FXindividualPlate_ULT(0 To L)
            ReDim FXindividualPlateTension(0 To L)
            ReDim FXindividualPlateTension_ULT(0 To L)
            ReDim FXcylinderMethod(0 To L)
            ReDim FXcylinderMethod_ULT(0 To L)
            ReDim FXcylinderMethod_Tension(0 To L)
            ReDim FXcylinderMethod_Tension_ULT(0 To L)
            'ILLEGAL pile is with NO ACTIVE CYLINDER PLATE (but cylinder is FRONT). Results collecting here:
            ReDim FXshaftCylinderGEO(0 To L)
            ReDim FXshaftCylinderGEO_ULT(0 To L)
            ReDim FXshaftCylinderGEOtension(0 To L)
            '
            ReDim Lunbraced(0 To L)
            ReDim PYresponse(0 To L)
            ReDim MyXML(0 To L)
            ' Each stage gets its own new audit result object, so later row additions for one
            ' stage do not appear in another.
            For i = 0 To L
                Me.MyXML(i) = New MyXML_Result
            Next

            ' The tip plate record is always replaced. Plates are rebuilt only when nPlates >= 0;
            ' otherwise MyPlates keeps its previous content and size.
            MyTipPlate = New MOD_Helical.HelicPlateResults
            MyTipPlate.RedimStages(L)
            If nPlates >= 0 Then
                ReDim MyPlates(0 To nPlates)
                For j = 0 To nPlates
                    MyPlates(j) = New MOD_Helical.HelicPlateResults
                    MyPlates(j).RedimStages(L)

                Next
            End If

            'pile settlement results:
            ReDim PYcriteria(0 To L)
            ReDim LateralPY(0 To L)
            ReDim LateralPY_YY(0 To L)
            ' Each stage's criteria record gets arrays sized to the global PileSettlementCriteria
            ' list. If that list is Nothing, PY is set to Nothing and the inner arrays are left as
            ' VB's fresh structure gives them.
            For i = 0 To L
                PYcriteria(i).PY = Nothing
                If PileSettlementCriteria IsNot Nothing Then
                    Dim myU As Integer = PileSettlementCriteria.GetUpperBound(0)
                    ReDim PYcriteria(i).PY(0 To myU)
                    ReDim PYcriteria(i).Pall(0 To myU)
                    ReDim PYcriteria(i).Pult(0 To myU)
                    ReDim PYcriteria(i).HasPult(0 To myU)
                    ReDim PYcriteria(i).yAll(0 To myU)
                    ReDim PYcriteria(i).yUlt(0 To myU)
                End If
            Next

            ' Load Group summary here:
            Pz_Group = New MOD_FootingCalculator.PYred
            ' Group load summaries are re-created here so that results from an earlier stage count
            ' never carry over.
            Py_Group = New MOD_FootingCalculator.PYred
            Px_Group = New MOD_FootingCalculator.PYred
            Pz_Bearing_Group = New MOD_FootingCalculator.PYred
        End Sub
        ''' <summary>
        ''' Clears a stage's push-over curve and, when the analysis settings define trial
        ''' deflections, sizes it to one point per entry of H.LateralAssume.DX. If DX is Nothing, PY
        ''' stays Nothing, which the plotting and table methods treat as no curve.
        ''' </summary>
        Public Sub Redim_LateralStageResults(ByRef LYres As LateralPileStagePYresults,
                                            ByRef H As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings)
            '
            '
            LYres.PY = Nothing
            If H.LateralAssume.DX Is Nothing Then Exit Sub
            Dim mynU As Integer = H.LateralAssume.DX.GetUpperBound(0)
            ReDim LYres.PY(0 To mynU)
        End Sub
        ''' <summary>
        ''' Sizes every StressPoint in the array to nF + 1 nodes; a Nothing array is left alone.
        ''' </summary>
        Public Sub RedimStressPoints(ByRef L() As StressPoint, ByRef nF As Integer)
            If L Is Nothing Then Exit Sub
            Dim L2 As Integer = L.GetUpperBound(0)
            For i = 0 To L2
                RedimStressPoint(L(i), nF)
            Next
        End Sub
        ''' <summary>
        ''' Sizes one stage's node arrays to 0..nF. Most arrays are re-created empty, but D_Shaft
        ''' and D_Cylinder use Preserve so existing diameters survive a resize. Fields such as
        ''' tf_down, PdownDrag, Y3D and FRADIAL are not touched here.
        ''' </summary>
        Public Sub RedimStressPoint(ByRef STRP As StressPoint, ByRef nF As Integer)

            ReDim STRP.c(0 To nF)
            ReDim STRP.X(0 To nF)
            ReDim STRP.Y(0 To nF)
            ReDim STRP.Z(0 To nF)
            ReDim STRP.Vpile(0 To nF)
            ReDim STRP.Omega(0 To nF)
            ReDim STRP.NHsectionID(0 To nF)
            ReDim STRP.percentageL(0 To nF)
            ReDim STRP.Lid(0 To nF)
            ReDim STRP.PER(0 To nF)


            ReDim STRP.SHeff(0 To nF)
            ReDim STRP.SVeff(0 To nF)
            ReDim STRP.SVtot(0 To nF)
            ReDim STRP.fr(0 To nF)
            ReDim STRP.tf_shaft(0 To nF)
            ReDim STRP.tf_shaftForTorque(0 To nF)
            ReDim STRP.tf_cylinder(0 To nF)
            ReDim STRP.q(0 To nF)
            ReDim STRP.U(0 To nF)
            ReDim STRP.SL(0 To nF)
            ReDim STRP.OCR(0 To nF)


            '
            ReDim Preserve STRP.D_Shaft(0 To nF)
            ' Like D_Shaft above it, D_Cylinder is resized with Preserve. Growing from 5 to 8
            ' nodes keeps the first five diameters and adds zeros, while shrinking drops the tail.
            ReDim Preserve STRP.D_Cylinder(0 To nF)
            '
            '
            ReDim STRP.MyXML(0 To nF)
            '
            ReDim STRP.PYpileRES(0 To nF)
            ReDim STRP.AxialSpring(0 To nF)
            ReDim STRP.AxialSpringTension(0 To nF)
            ReDim STRP.MySurfaceAng(0 To nF)
            ReDim STRP.KaLat(0 To nF)
            ReDim STRP.KhLat(0 To nF)
            ReDim STRP.KpLat(0 To nF)

            ReDim STRP.N60(0 To nF)
            ReDim STRP.N60(0 To nF)
            ReDim STRP.N60_NotDepthCorrected(0 To nF)
            ReDim STRP.Nspt(0 To nF)
        End Sub
        ''' <summary>
        ''' Scans all stages for the governing compression and tension geotechnical ratios, records
        ''' their demands, resistances and stage indexes, and then sets STRmax and CalculationState.
        ''' Only IsActive is checked, so an active stage without results still takes part with
        ''' whatever ratios it holds.
        ''' </summary>
        Public Sub DetermineCriticalLoadsAndStages()

            Dim mySTRmax As Double = 0
            FmaxComp = 0
            RmaxComp = 0
            FmaxTension = 0

            RmaxTension = 0     'ratio IMPORTANT
            RATmaxCompression = 0
            RATmaxTension = 0
            '
            mySTRmax = 0
            iCritComp = 0
            iCritTen = 0
            RmaxComp_PY = -1
            YmaxComp_PY = 0
            STRmax = 0
            '

            For i = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) = True Then
                    ' The >= test means a later stage with an equal ratio replaces an earlier one.
                    ' Because RATmaxTension starts at 0, the last active stage wins when every
                    ' tension ratio is 0.
                    If StressCheckGEOtension(i) >= Me.RATmaxTension Then
                        iCritTen = i
                        RATmaxTension = StressCheckGEOtension(i)
                        RmaxTension = Me.PallGEOtension(i)
                        ' Tension loads are negative, so only the negative part counts as demand.
                        ' Example: FxTension = -12 gives FmaxTension = 12, and FxTension = 5 gives
                        ' 0.
                        FmaxTension = Math.Abs(Math.Min(Me.FxTension(i), 0))
                    End If
                    ' Same rule as for tension: ties go to the later active stage, and FmaxComp
                    ' takes the stage's Fx as stored, including its sign.
                    If StressCheckGEOcomp(i) >= Me.RATmaxCompression Then
                        iCritComp = i
                        RATmaxCompression = Me.StressCheckGEOcomp(i)
                        RmaxComp = Me.PallGEO(i)
                        FmaxComp = Me.Fx(i)

                    End If
                    mySTRmax = Math.Max(mySTRmax, StressCheckMaxSTR)
                Else
                    ' Inactive stages have their ratios forced to 0 so that color and summary
                    ' lookups never show stale values for them.
                    StressCheckGEOtension(i) = 0
                    StressCheckGEOcomp(i) = 0
                    StressCheck(i) = 0
                    StressCheckSTR(i) = 0
                    StressCheckSTRcomp(i) = 0
                    StressCheckSTRtension(i) = 0
                End If
            Next i
            '
            STRmax = Math.Max(Me.RATmaxCompression, RATmaxTension) ' ... CHANGED Sep 2, 2013 from ==> max geo stress = comp + tension ---> We are using TENSION and COMPRESSION with margin of safety
            ' STRmax ends as the largest of the compression ratio, the tension ratio and the
            ' structural maximum. Example: compression 0.7, tension 0.4 and StressCheckMaxSTR 1.1
            ' give STRmax = 1.1 and CalculationState = 2.
            STRmax = Math.Max(STRmax, mySTRmax)


            '
            STRmax = Math.Max(STRmax, StressCheckMaxSTR)
            If STRmax >= 1 Then
                CalculationState = 2

            Else
                CalculationState = 1

            End If
        End Sub
        ''' <summary>
        ''' Raises StressCheckMaxSTR to stage MyN's structural ratio when that is higher. Inactive
        ''' stages are ignored, and nothing here lowers the value, so it keeps growing across calls
        ''' until other code resets it.
        ''' </summary>
        Public Sub DetermineCriticalStructuralCheck(ByRef MyN As Integer)

            If Me.IsActive(MyN) = False Then Exit Sub
            StressCheckMaxSTR = Math.Max(StressCheckMaxSTR, StressCheckSTR(MyN))

        End Sub
        ''' <summary>
        ''' Returns True unless compression strictly exceeds tension, so a tie counts as tension.
        ''' Example: 0.8 against 0.8 gives True, and 0.9 against 0.8 gives False.
        ''' </summary>
        Public Function CriticalStageIsTension(ByRef MyN As Integer) As Boolean
            If Me.StressCheckGEOcomp(MyN) > StressCheckGEOtension(MyN) Then
                Return False
            Else
                Return True

            End If
        End Function
        ''' <summary>
        ''' Returns the first stage holding the highest StressCheckGEO value. The strict &gt; keeps
        ''' the earliest stage on ties, and when every ratio is 0 or less the answer is 0.
        ''' </summary>
        Public Function DetermineCriticalCompressionStage() As Integer
            Dim L As Integer = 0
            Dim myREatio As Double ' rutio Demand/Capacity
            For i = 0 To StressCheckGEO.GetUpperBound(0)
                If StressCheckGEO(i) > myREatio Then
                    L = i
                    myREatio = Math.Max(myREatio, StressCheckGEO(i))
                End If


            Next
            DetermineCriticalCompressionStage = L
        End Function
        ''' <summary>
        ''' Returns the first stage with the highest tension ratio, or 0 if none is positive. The
        ''' loop bound comes from StressCheckGEO, so the tension array must be at least that long.
        ''' </summary>
        Public Function DetermineCriticalTensionStage() As Integer
            Dim L As Integer = 0
            Dim myREatio As Double ' rutio Demand/Capacity
            For i = 0 To StressCheckGEO.GetUpperBound(0)

                If StressCheckGEOtension(i) > myREatio Then
                    L = i
                    myREatio = Math.Max(myREatio, StressCheckGEOtension(i))
                End If

            Next
            DetermineCriticalTensionStage = L
        End Function

        ''' <summary>
        ''' Linear lookup of lateral force at deflection myDX on a push-over curve, with deflection
        ''' as x and force as y, done by Mod_Math.Find_VALatX. A Nothing curve or a failed lookup
        ''' gives 0, which is the Double value of Nothing.
        ''' </summary>
        Public Shared Function FindLateralForceAtDX(ByRef PY() As LateralPilePushOverResult, ByRef myDX As Double) As Double
            'NOTE No integration needed just inderpolation from the linear function
            If PY Is Nothing Then Exit Function
            Dim myU As Integer = PY.GetUpperBound(0)

            Dim mcDX(0 To myU) As Double
            Dim mcF(0 To myU) As Double

            Dim myC As Double
            For j = 0 To myU
                mcF(j) = PY(j).Fx
                mcDX(j) = PY(j).DX
            Next

            If Mod_Math.Find_VALatX(mcDX, mcF, myDX, myC, 0) Then
                Return myC
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Reads the load at settlement myDX from a load-settlement curve by linear interpolation
        ''' with Find_VALatX. A curve without loads or a failed lookup returns 0.
        ''' </summary>
        Public Shared Function FindForceAtY(ByRef PY As PYresponse, ByRef myDX As Double) As Double
            'NOTE No integration needed just inderpolation from the linear function
            If PY.P Is Nothing Then Exit Function

            Dim myC As Double
            If Find_VALatX(PY.y, PY.P, myDX, myC, 0) Then
                Return myC
            Else
                Return Nothing
            End If

        End Function

        '''''''''''''''''''''''''''''''''''''''
        'get results from the STRESS POINT
        'moment, Shear
        '''''''''''''''''''''''''''''''''''''''
        Public Function GetMaxAbsMomentXX() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsMomentXX(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Scans stage MyN's nodes and takes the larger of the absolute top and bottom x-x moment
        ''' at each. Example: MTOP_XX = -8 and MBOT_XX = 5 give 8. With no node results it returns
        ''' 0.
        ''' </summary>
        Public Function GetMaxAbsMomentXX(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).MTOP_XX))
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).MBOT_XX))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Same as the x-x version, but over the y-y moments of all stages.
        ''' </summary>
        Public Function GetMaxAbsMomentYY() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsMomentYY(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest absolute y-y moment over stage MyN's nodes, checking both element ends; 0 when
        ''' the stage has no node results.
        ''' </summary>
        Public Function GetMaxAbsMomentYY(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).MTOP_YY))
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).MBOT_YY))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Envelope over all stages of the vector-resultant moment from the per-stage overload
        ''' below.
        ''' </summary>
        Public Function GetMaxAbsMomentComb() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsMomentComb(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Resultant moment per element end, sqrt(Mxx² + Myy²). Example: 3 and 4 give 5. Top and
        ''' bottom are combined separately, so one end's x part is never mixed with the other end's
        ''' y part.
        ''' </summary>
        Public Function GetMaxAbsMomentComb(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Sqrt(StressPoints(MyN).PYpileRES(i).MTOP_XX ^ 2 + StressPoints(MyN).PYpileRES(i).MTOP_YY ^ 2))
                TEMP = Math.Max(TEMP, Math.Sqrt(StressPoints(MyN).PYpileRES(i).MBOT_XX ^ 2 + StressPoints(MyN).PYpileRES(i).MBOT_YY ^ 2))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest absolute x-x shear over all stages, with shears at both element ends counted.
        ''' </summary>
        Public Function GetMaxAbsShearXX() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsShearXX(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Per-stage absolute x-x shear maximum over top and bottom element ends, 0 without
        ''' results.
        ''' </summary>
        Public Function GetMaxAbsShearXX(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).VTOP_XX))
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).VBOT_XX))
            Next
            Return TEMP

        End Function
        Public Function GetMaxAbsShearYY() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsShearYY(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Per-stage absolute y-y shear maximum over both element ends, 0 when the stage has no
        ''' node results.
        ''' </summary>
        Public Function GetMaxAbsShearYY(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).VTOP_YY))
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).VBOT_YY))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest resultant shear over all stages, from the per-stage overload below.
        ''' </summary>
        Public Function GetMaxAbsShearXY() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsShearXY(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Resultant shear per element end as sqrt(Vxx² + Vyy²), taken separately for top and
        ''' bottom before the maximum.
        ''' </summary>
        Public Function GetMaxAbsShearXY(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Sqrt(StressPoints(MyN).PYpileRES(i).VTOP_XX ^ 2 + StressPoints(MyN).PYpileRES(i).VTOP_YY ^ 2))
                TEMP = Math.Max(TEMP, Math.Sqrt(StressPoints(MyN).PYpileRES(i).VBOT_XX ^ 2 + StressPoints(MyN).PYpileRES(i).VBOT_YY ^ 2))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest horizontal deflection magnitude over all stages.
        ''' </summary>
        Public Function GetMaxAbsDxy() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxAbsDxy(i))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Deflection magnitude per node as sqrt(DX² + DY²). Example: DX = 0.6 and DY = 0.8 give
        ''' 1.0.
        ''' </summary>
        Public Function GetMaxAbsDxy(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Sqrt(StressPoints(MyN).PYpileRES(i).DX ^ 2 + StressPoints(MyN).PYpileRES(i).DY ^ 2))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest absolute x deflection over every node of every stage.
        ''' </summary>
        Public Function GetMaxDx() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxDx(i))
            Next
            Return TEMP

        End Function
        Public Function GetMaxDx(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).DX))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Largest absolute y deflection over every node of every stage.
        ''' </summary>
        Public Function GetMaxDy() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxDy(i))
            Next
            Return TEMP

        End Function
        Public Function GetMaxDy(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, Math.Abs(StressPoints(MyN).PYpileRES(i).DY))
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Picks the stored vertical deflection with the larger magnitude and keeps its sign.
        ''' Example: DzMin = -0.03 and DzMax = 0.02 return -0.03, while DzMin = -0.01 returns 0.02.
        ''' On a tie the minimum is returned.
        ''' </summary>
        Public Function GetReportDZ() As Double
            Dim myMinDz As Double = DzMin
            Dim myMaxDz As Double = DzMax
            If Math.Abs(myMinDz) < myMaxDz Then
                Return myMaxDz
            Else
                Return myMinDz
            End If

        End Function
        ''' <summary>
        ''' Same magnitude rule as above, but computed on demand from one stage's node results
        ''' instead of the stored envelope.
        ''' </summary>
        Public Function GetReportDZ(ByRef MyN As Integer) As Double
            Dim myMinDz As Double = GetMinDz(MyN)
            Dim myMaxDz As Double = GetMaxDz(MyN)
            If Math.Abs(myMinDz) < myMaxDz Then
                Return myMaxDz
            Else
                Return myMinDz
            End If

        End Function
        ''' <summary>
        ''' Signed maximum DZ over all stages. Because both this function and its overload start at
        ''' 0, the result is never below 0.
        ''' </summary>
        Public Function GetMaxDz() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Max(TEMP, GetMaxDz(i))
            Next
            Return TEMP

        End Function
        Public Function GetMaxDz(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Max(TEMP, StressPoints(MyN).PYpileRES(i).DZ)
            Next
            Return TEMP

        End Function
        ''' <summary>
        ''' Signed minimum DZ over all stages, never above 0 because the running value starts at 0.
        ''' </summary>
        Public Function GetMinDz() As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            For i = 0 To StressPoints.GetUpperBound(0)
                TEMP = Math.Min(TEMP, GetMinDz(i))
            Next
            Return TEMP

        End Function
        Public Function GetMinDz(ByRef MyN As Integer) As Double
            'find max moment, SHEAR, D
            Dim TEMP As Double
            If StressPoints(MyN).PYpileRES Is Nothing Then Exit Function
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                TEMP = Math.Min(TEMP, StressPoints(MyN).PYpileRES(i).DZ)
            Next
            Return TEMP

        End Function

        ''' <summary>
        ''' Builds the capacity-versus-depth table with columns Z, design and ultimate compression,
        ''' and design and ultimate tension, plus an estimated torque column for helical piles. Row
        ''' 0 holds titles, row 1 units, and row j + 2 depth point j. S stays Nothing when no depth
        ''' curve exists.
        ''' </summary>
        Public Sub GenerateDepthCapacityTable(ByRef S(,) As String, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile)

            S = Nothing

            If Me.Zdepth Is Nothing Then Exit Sub
            Dim mynU As Integer = Zdepth.GetUpperBound(0)
            ' Two extra rows make room for the title and unit rows. Example: Zdepth with bound 9
            ' (10 depths) gives rows 0..11.
            mynU = mynU + 2 ' header with NO capacity
            If SP.isHelical = True Then
                ReDim S(0 To 5, 0 To mynU)
            Else
                ReDim S(0 To 4, 0 To mynU)
            End If


            Dim k As Integer = 0
            S(0, k) = "Z"
            S(0, k + 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            S(1, k) = "Q.Comp.Des"
            S(1, k + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(2, k) = "Q.Comp.Ult"
            S(2, k + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(3, k) = "Q.Tension.Des"
            S(3, k + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(4, k) = "Q.Tension.Ult"
            S(4, k + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            If SP.isHelical = True Then
                S(5, k) = "Est. Torque"
                S(5, k + 1) = "(" & Project3D.GeneralInfo.UnitM & ")"

                Dim myT As Double
                For j = 0 To Zdepth.GetUpperBound(0)
                    k = j + 2
                    S(0, k) = Math.Round(Zdepth(j), 3)
                    S(1, k) = Math.Round(FdepthCOMP(j), Project3D.GeneralInfo.RoundF)
                    S(2, k) = Math.Round(FdepthCOMP_ULT(j), Project3D.GeneralInfo.RoundF)
                    S(3, k) = Math.Round(FdepthTEN(j), Project3D.GeneralInfo.RoundF)
                    S(4, k) = Math.Round(FdepthTEN_ULT(j), Project3D.GeneralInfo.RoundF)
                    ' Torque at each capacity depth is interpolated from the installation curve.
                    ' Depths that Find_VALatX cannot place on that curve print N/A.
                    If Find_VALatX(Ztorque, TtorqueCalc, Zdepth(j), myT, 0) = True Then
                        S(5, k) = Math.Round(myT, Project3D.GeneralInfo.RoundM)

                    Else
                        S(5, k) = "N/A"
                    End If

                Next
            Else
                For j = 0 To Zdepth.GetUpperBound(0)
                    k = j + 2
                    S(0, k) = Math.Round(Zdepth(j), 3)
                    S(1, k) = Math.Round(FdepthCOMP(j), Project3D.GeneralInfo.RoundF)
                    S(2, k) = Math.Round(FdepthCOMP_ULT(j), Project3D.GeneralInfo.RoundF)
                    S(3, k) = Math.Round(FdepthTEN(j), Project3D.GeneralInfo.RoundF)
                    S(4, k) = Math.Round(FdepthTEN_ULT(j), Project3D.GeneralInfo.RoundF)
                Next
            End If
        End Sub
        'copy
        Public Sub GenerateStressPointTable(ByRef SP As StressPoint, ByRef S(,) As String,
                                           ByRef OptIncludeHeaders As Boolean,
                                           ByRef MyI As MODprojectInfo.ProjectInformation,
                                           ByRef HP As MOD_PILE_DEEPFND.Helical_Pile)
            '
            S = Nothing
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'find how many stress points are here
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim mynSpoints As Integer
            ' Node count comes from the soil-layer array SL, so every other node array read below
            ' must hold at least as many entries. A missing SL gives -1, and without headers S
            ' then stays Nothing.
            If SP.SL Is Nothing Then
                mynSpoints = -1
            Else
                mynSpoints = SP.SL.GetUpperBound(0)
            End If
            Dim myU As Integer = mynSpoints
            Dim i As Integer
            Dim k As Integer
            Dim bHeader As Integer
            ' Headers add two rows, and data rows are then offset by bHeader. Example: 10 nodes
            ' with headers give rows 0..11, with node 0 at row 2.
            If OptIncludeHeaders = True Then
                bHeader = 2
            End If
            myU = myU + bHeader


            ' Helical piles get 14 columns, with the torque shaft friction and the cylinder data.
            ' Other piles get 16 columns, with OCR, Kh, pile angle, volume and perimeter.
            If HP.isHelical = True Then
                If myU >= 0 Then
                    'ho to have all details laoded
                    ReDim S(0 To 13, 0 To myU)

                End If
            Else
                If myU >= 0 Then
                    'ho to have all details laoded
                    ReDim S(0 To 15, 0 To myU)

                End If
            End If
            If OptIncludeHeaders = True Then


                If HP.isHelical = True Then
                    'header
                    k = 0
                    S(0, k) = "El."
                    S(1, k) = "X"
                    S(2, k) = GREEK_Sigma & "v.eff"
                    S(3, k) = GREEK_Sigma & "h.eff"
                    S(4, k) = GREEK_Sigma & "v.tot"
                    S(5, k) = "Water u"
                    S(6, k) = GREEK_PHI
                    S(7, k) = "Bond q"
                    S(8, k) = "c"
                    S(9, k) = "t.shaft"
                    S(10, k) = "t.shaftTorque"
                    S(11, k) = "D_Shaft"
                    S(12, k) = "t.cylinder"
                    S(13, k) = "D_Cylinder"

                    'units
                    k = k + 1
                    S(0, k) = "(" & MyI.UnitL & ")"
                    S(1, k) = "(" & MyI.UnitL & ")"
                    S(2, k) = "(" & MyI.UnitS & ")"
                    S(3, k) = "(" & MyI.UnitS & ")"
                    S(4, k) = "(" & MyI.UnitS & ")"
                    S(5, k) = "(" & MyI.UnitS & ")"
                    S(6, k) = "(deg)"
                    S(7, k) = "(" & MyI.UnitQ & ")"
                    S(8, k) = "(" & MyI.UnitS & ")"
                    S(9, k) = "(" & MyI.UnitS & ")"
                    S(10, k) = "(" & MyI.UnitS & ")"
                    S(11, k) = "(" & MyI.UnitD & ")"
                    S(12, k) = "(" & MyI.UnitS & ")"
                    S(13, k) = "(" & MyI.UnitD & ")"
                Else
                    'header
                    k = 0
                    S(0, k) = "El."
                    S(1, k) = "X"
                    S(2, k) = GREEK_Sigma & "v.eff"
                    S(3, k) = GREEK_Sigma & "h.eff"
                    S(4, k) = GREEK_Sigma & "v.tot"
                    S(5, k) = "Water u"
                    S(6, k) = GREEK_PHI
                    S(7, k) = "OCR"
                    S(8, k) = "Kh"
                    S(9, k) = "Bond q"
                    S(10, k) = "c"
                    S(11, k) = GREEK_omega & ".pile"
                    S(12, k) = "V.pile"
                    S(13, k) = "t.shaft"
                    S(14, k) = "D_Shaft"
                    S(15, k) = "Perimeter"

                    'units
                    k = k + 1
                    S(0, k) = "(" & MyI.UnitL & ")"
                    S(1, k) = "(" & MyI.UnitL & ")"
                    S(2, k) = "(" & MyI.UnitS & ")"
                    S(3, k) = "(" & MyI.UnitS & ")"
                    S(4, k) = "(" & MyI.UnitS & ")"
                    S(5, k) = "(" & MyI.UnitS & ")"
                    S(6, k) = "(deg)"
                    S(7, k) = " "
                    S(8, k) = " "
                    S(9, k) = "(" & MyI.UnitQ & ")"
                    S(10, k) = "(" & MyI.UnitS & ")"
                    S(11, k) = "(deg)"
                    S(12, k) = "(" & MyI.UnitL & "3/" & MyI.UnitL & ")"
                    S(13, k) = "(" & MyI.UnitS & ")"
                    S(14, k) = "(" & MyI.UnitD & ")"
                    S(15, k) = "(" & MyI.UnitL & ")"


                End If

            End If
            ' When there are no nodes the method stops here, after the header rows, if requested,
            ' are filled.
            If mynSpoints < 0 Then Exit Sub

            If HP.isHelical = True Then
                For i = 0 To mynSpoints
                    k = i + bHeader
                    S(0, k) = Math.Round(SP.Z(i), 3)
                    S(1, k) = Math.Round(SP.X(i), 3)
                    S(2, k) = Math.Round(SP.SVeff(i), 3)
                    S(3, k) = Math.Round(SP.SHeff(i), 3)
                    S(4, k) = Math.Round(SP.SVtot(i), 3)
                    S(5, k) = Math.Round(SP.U(i), 3)
                    S(6, k) = Math.Round(SP.fr(i), 3)
                    S(7, k) = Math.Round(SP.q(i), 3)
                    S(8, k) = Math.Round(SP.c(i), 3)
                    S(9, k) = Math.Round(SP.tf_shaft(i), 3)
                    S(10, k) = Math.Round(SP.tf_shaftForTorque(i), 3)
                    S(11, k) = Math.Round(SP.D_Shaft(i), MyI.RoundDX)
                    S(12, k) = Math.Round(SP.tf_cylinder(i), 3)
                    S(13, k) = Math.Round(SP.D_Cylinder(i), MyI.RoundDX)

                Next
            Else
                For i = 0 To mynSpoints
                    k = i + bHeader
                    S(0, k) = Math.Round(SP.Z(i), 3)
                    S(1, k) = Math.Round(SP.X(i), 3)
                    S(2, k) = Math.Round(SP.SVeff(i), 3)
                    S(3, k) = Math.Round(SP.SHeff(i), 3)
                    S(4, k) = Math.Round(SP.SVtot(i), 3)
                    S(5, k) = Math.Round(SP.U(i), 3)
                    S(6, k) = Math.Round(SP.fr(i), 3)
                    S(7, k) = Math.Round(SP.OCR(i), 3)
                    S(8, k) = Math.Round(SP.KhLat(i), 3)

                    S(9, k) = Math.Round(SP.q(i), 3)
                    S(10, k) = Math.Round(SP.c(i), 3)
                    S(11, k) = Math.Round(SP.Omega(i), 3)
                    S(12, k) = Math.Round(SP.Vpile(i), MyI.RoundDX + 2)
                    S(13, k) = Math.Round(SP.tf_shaft(i), 3)
                    S(14, k) = Math.Round(SP.D_Shaft(i), MyI.RoundDX)
                    S(15, k) = Math.Round(SP.PER(i), 3)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Builds a per-node table of the lateral soil model and its parameters. Only the columns
        ''' relevant to each node's model family are filled, and the rest hold a blank.
        ''' </summary>
        Public Sub GenerateStressPointTableLateral(ByRef SP As StressPoint, ByRef S(,) As String,
                                                   ByRef OptIncludeHeaders As Boolean,
                                           ByRef MyI As MODprojectInfo.ProjectInformation)
            '
            S = Nothing
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'find how many stress points are here
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim mynSpoints As Integer
            If SP.SL Is Nothing Then
                mynSpoints = -1
            Else
                mynSpoints = SP.SL.GetUpperBound(0)
            End If
            Dim myU As Integer = mynSpoints
            Dim i As Integer
            Dim k As Integer
            Dim bHeader As Integer
            If OptIncludeHeaders = True Then
                bHeader = 2
            End If
            myU = myU + bHeader


            If myU >= 0 Then
                'ho to have all details laoded
                ReDim S(0 To 9, 0 To myU)

            End If
            If OptIncludeHeaders = True Then


                'header
                k = 0
                S(0, k) = "El."
                S(1, k) = "X"
                S(2, k) = "Model"
                S(3, k) = "Ka"
                S(4, k) = "Kp"
                S(5, k) = "Kreese"
                S(6, k) = "e50"
                S(7, k) = "Krm"
                S(8, k) = "RQD"
                S(9, k) = "Qu"


                'units
                k = k + 1
                S(0, k) = "(" & MyI.UnitL & ")"
                S(1, k) = "(" & MyI.UnitL & ")"
                S(2, k) = "Model"
                S(3, k) = " "
                S(4, k) = " "
                S(5, k) = " "
                S(6, k) = "(" & MyI.UnitFSUB & ")"
                S(7, k) = "Krm"
                S(8, k) = "(%)"
                S(9, k) = "(" & MyI.UnitS & ")"
            End If
            If mynSpoints < 0 Then Exit Sub

            Dim myModel As String = ""
            Dim NSAND, NCLAY, NROCK As Boolean
            For i = 0 To mynSpoints
                k = i + bHeader
                S(0, k) = Math.Round(SP.Z(i), 3)
                S(1, k) = Math.Round(SP.X(i), 3)
                NSAND = False
                NCLAY = False
                NROCK = False
                ' Model codes 0 to 2 are sand-type, 3, 4 and 6 are clay-type, and 5 is weak rock.
                ' Because myModel is declared outside the loop, an unlisted code repeats the
                ' previous node's label with every parameter column blank.
                Select Case SP.SL(i).PYmodel
                    Case 0
                        myModel = "Sand API"
                        NSAND = True
                    Case 1
                        myModel = "Sand Reese"
                        NSAND = True
                    Case 2
                        myModel = "Silt Reese"
                        NSAND = True
                    Case 6
                        myModel = "Soft clay"
                        NCLAY = True
                    Case 3
                        myModel = "Stiff clay NW"
                        NCLAY = True
                    Case 4
                        myModel = "Stiff clay FW"
                        NCLAY = True
                    Case 5
                        myModel = "Weak rock"
                        NROCK = True
                End Select
                S(2, k) = myModel
                ' Sand-type nodes report Ka, Kp and the Reese modulus, clay nodes e50, and rock
                ' nodes Krm, RQD and Qu. Krm is rounded to 6 places and RQD to 2.
                If NSAND = True Then
                    S(3, k) = Math.Round(SP.KaLat(i), 3)
                    S(4, k) = Math.Round(SP.KpLat(i), 3)
                    S(5, k) = Math.Round(SP.SL(i).kReese, 3)
                Else
                    S(3, k) = " "
                    S(4, k) = " "
                    S(5, k) = " "
                End If
                If NCLAY = True Then
                    S(6, k) = Math.Round(SP.SL(i).e50, 3)
                Else
                    S(6, k) = " "
                End If
                If NROCK = True Then
                    S(7, k) = Math.Round(SP.SL(i).Krm, 6)
                    S(8, k) = Math.Round(SP.SL(i).RQD, 2)
                    S(9, k) = Math.Round(SP.SL(i).RockQu, 3)
                Else
                    S(7, k) = " "
                    S(8, k) = " "
                    S(9, k) = " "
                End If


            Next

        End Sub
        ''' <summary>
        ''' Per-node table of one stage's lateral results: deflection, bottom x-x moment and shear,
        ''' slope, total vertical stress, EI and soil reactions. Row layout is the same as in the
        ''' stress-point tables, and node count again comes from SP.SL.
        ''' </summary>
        Public Sub GenerateLateralAnalysisPointResultsTable(ByRef SP As StressPoint, ByRef S(,) As String,
                                                   ByRef OptIncludeHeaders As Boolean,
                                           ByRef MyI As MODprojectInfo.ProjectInformation,
                                           ByRef MyN As Integer)
            '
            S = Nothing
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'find how many stress points are here
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim mynSpoints As Integer
            If SP.SL Is Nothing Then
                mynSpoints = -1
            Else
                mynSpoints = SP.SL.GetUpperBound(0)
            End If
            Dim myU As Integer = mynSpoints
            Dim i As Integer
            Dim k As Integer
            Dim bHeader As Integer
            If OptIncludeHeaders = True Then
                bHeader = 2
            End If
            myU = myU + bHeader


            If myU >= 0 Then
                'ho to have all details laoded
                ReDim S(0 To 10, 0 To myU)

            End If
            If OptIncludeHeaders = True Then


                'header
                k = 0
                S(0, k) = "El."
                S(1, k) = "X"
                S(2, k) = GREEK_DELTA & ".hor"
                S(3, k) = "Moment"
                S(4, k) = "Shear"
                S(5, k) = "Slope"
                S(6, k) = GREEK_Sigma & ".v"
                S(7, k) = "EI"
                S(8, k) = "Spring R"
                S(9, k) = "Spring Pres."
                S(10, k) = "Soil Dist. Load"


                'units
                k = k + 1
                S(0, k) = "(" & MyI.UnitL & ")"
                S(1, k) = "(" & MyI.UnitL & ")"
                S(2, k) = "(" & MyI.UnitD & ")"
                S(3, k) = "(" & MyI.UnitM & ")"
                S(4, k) = "(" & MyI.UnitF & ")"
                S(5, k) = "(rad)"
                S(6, k) = "(" & MyI.UnitS & ")"
                S(7, k) = "(" & MyI.UnitF & " " & MyI.UnitD & "^2)"
                S(8, k) = "(" & MyI.UnitF & ")"
                S(9, k) = "(" & MyI.UnitS & ")"
                S(10, k) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"

            End If
            If mynSpoints < 0 Then Exit Sub


            For i = 0 To mynSpoints
                k = i + bHeader
                S(0, k) = Math.Round(SP.Z(i), 3)
                S(1, k) = Math.Round(SP.X(i), 3)
                S(2, k) = Math.Round(SP.PYpileRES(i).DX, MyI.RoundDX)
                S(3, k) = Math.Round(SP.PYpileRES(i).MBOT_XX, MyI.RoundM)
                S(4, k) = Math.Round(SP.PYpileRES(i).VBOT_XX, MyI.RoundF)
                S(5, k) = Math.Round(SP.PYpileRES(i).THETA, 7)
                S(6, k) = Math.Round(SP.SVtot(i), MyI.RoundF)
                ' EI is multiplied by ConvLD squared before rounding, which changes the length
                ' part of the stiffness into the display units named in the EI header.
                S(7, k) = Math.Round(SP.PYpileRES(i).EI * MyI.ConvLD ^ 2, MyI.RoundDX)
                S(8, k) = Math.Round(SP.PYpileRES(i).HReaction_XX, MyI.RoundF)
                ' Spring pressure is the x-x reaction divided by that node's shaft diameter.
                ' Example: a reaction of 12 over a diameter of 0.3 gives 40 in the same units.
                S(9, k) = Math.Round(SP.PYpileRES(i).FReaction_XX / SP.D_Shaft(i), MyI.RoundF + 1)
                S(10, k) = Math.Round(SP.PYpileRES(i).FReaction_XX, MyI.RoundF + 1)

            Next

        End Sub
        ''' <summary>
        ''' Draws the estimated installation torque against elevation as a narrow side graph placed
        ''' next to the main pile drawing. It shares the main graph's y range and scale, and
        ''' optionally draws the required torque as a vertical line. The x axis is built from the
        ''' largest of the calculated torque and the anchor's Ty.
        ''' </summary>
        Public Sub DrawTorqueGraph(ByRef MyN As Integer, ByRef g As Graphics,
                                  MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double,
                                  ByRef Ymax As Double, ByRef Xo As Integer,
                                  ByRef Yo As Integer, ByRef MyFontTitle As Font,
                                  ByRef MyFont As Font, ByRef MyWidth As Integer,
                                  ByRef MyGS As MODgraphs.GraphSetting,
                                  ByRef DS As MOD_DesignSectionClass.DesignSection,
                                  ByRef OptShowCAP As Boolean,
                                  ByRef AddYtitle As Integer,
                                  ByRef AddXoffset As Integer,
                                  ByRef SP As MOD_PileClass.Pile)
            '
            Dim myGX As Integer
            Dim MYGY As Integer
            Dim Toffset As Double
            Dim MyGS2 As MODgraphs.GraphSetting
            ' Any drawing error jumps to myEND, so the optional cap line below can still be drawn
            ' when the elevation array was already built.
            On Error GoTo myEND
            '
            Dim MxORIGIN As Double = Mod_Math.Array_FindMax(Me.TtorqueCalc)
            ' The axis must reach the required torque Ty as well as the calculated curve, or the
            ' cap line could fall outside the plot.
            MxORIGIN = Math.Max(MxORIGIN, Project3D.HelicalAnchors(SP.MyPile.Index).Ty)
            MyGS2.Xmax = MxORIGIN
            MyGS2.Xmin = 0
            MyGS2.MajorGridX = 10
            MyGS2.MinorGridX = 5

            Select Case MyInfo.UnitSystem
                Case 1
                    Toffset = 0
                    MyGS2.MajorGridX = 10
                    MyGS2.MinorGridX = 2
                Case 2
                    Toffset = 0
                    MyGS2.MajorGridX = 50
                    MyGS2.MinorGridX = 10
            End Select
            ' Xmax is rounded up to a multiple of the minor grid. Example with unit system 1:
            ' MxORIGIN = 37 and minor grid 2 give Int(18.5) * 2 = 36, which is below 37, so Xmax
            ' becomes 38. It is then at least twice the major grid, 20.
            MyGS2.Xmax = Int(MxORIGIN / MyGS2.MinorGridX) * MyGS2.MinorGridX
            If MyGS2.Xmax < MxORIGIN Then
                MyGS2.Xmax += MyGS2.MinorGridX
            End If
            MyGS2.Xmax = Math.Max(MyGS2.Xmax, 2 * MyGS2.MajorGridX)
            ' While more than five major divisions would be needed, both grid steps double.
            ' Example: MxORIGIN = 130 with a major grid of 10 becomes a major grid of 20 and
            ' MxORIGIN 140, then a major grid of 40 and MxORIGIN 160, where 160 / 40 = 4 ends the
            ' loop.
            If (MxORIGIN - Toffset) / MyGS2.MajorGridX > 5 Then
                Do While (MxORIGIN - Toffset) / MyGS2.MajorGridX > 5
                    MyGS2.MajorGridX *= 2
                    MyGS2.MinorGridX *= 2
                    If -Int(Math.Abs(Toffset / MyGS2.MajorGridX)) * MyGS2.MajorGridX = Toffset Then
                        Toffset = -Int(Math.Abs(Toffset / MyGS2.MajorGridX)) * MyGS2.MajorGridX
                    Else

                        Toffset = -Int(Math.Abs(Toffset / MyGS2.MajorGridX)) * MyGS2.MajorGridX - MyGS2.MajorGridX

                    End If
                    If Int(MxORIGIN / MyGS2.MajorGridX) * MyGS2.MajorGridX = MxORIGIN Then
                        MxORIGIN = Int(MxORIGIN / MyGS2.MajorGridX) * MyGS2.MajorGridX
                    Else
                        MxORIGIN = Int(MxORIGIN / MyGS2.MajorGridX) * MyGS2.MajorGridX + MyGS2.MajorGridX
                    End If

                Loop
            End If
            MyGS2.Xmax = Math.Max(MyGS2.Xmax, MyGS2.MajorGridX)
            MyGS2.XaxisPen = New Pen(System.Drawing.Color.Black)
            MyGS2.XaxisPen.Width = 1
            MyGS2.UseAutoScale = False

            MyGS2.MajorGridPenX = New Pen(System.Drawing.Color.DarkGray)
            MyGS2.MajorGridPenX.Width = 1
            MyGS2.MajorGridPenY = New Pen(System.Drawing.Color.LightGray)
            MyGS2.MajorGridPenY.Width = 1

            MyGS2.MinorGridPenX = New Pen(System.Drawing.Color.LightGray)
            MyGS2.MinorGridPenX.Width = 1
            MyGS2.MinorGridPenY = New Pen(System.Drawing.Color.DarkGray)
            MyGS2.MinorGridPenY.Width = 1
            MyGS2.LegendLocate = 3
            MyGS2.ShowLegend = True
            MyGS2.TickSizeX = 8
            MyGS2.TickSizeY = 10

            MyGS2.UseMajorGridX = True
            MyGS2.UseMajorGridY = True
            MyGS2.UseMajorTickX = True
            MyGS2.UseMajorTickY = True
            MyGS2.UseMinorGridX = False
            MyGS2.UseMinorGridY = False

            MyGS2.UseMinorTickX = True
            MyGS2.UseMinorTickY = False
            MyGS2.ReverseY = True
            MyGS2.Xtitle = "Torque (EST)" & MyInfo.UnitM
            MyGS2.ScaleY = SCLy
            MyGS2.UseAutoScale = False      'CHANGED RECENTLY
            MyGS2.ReverseX = False          'CHANGED RECENTLY (so the graph wil be mirror IMAGE to the Moment image
            MyGS2.Ymax = MyGS.Ymax
            MyGS2.Ymin = MyGS.Ymin
            'the X axis crosses PILE location
            MyGS2.CustomLocateZeroX = True
            '
            myGX = (Xo + (DS.ProjectInfo.Right - MyGS.Xmin) * MyGS.ScaleX) - 30
            ' The torque axis is anchored at the right edge of the design section in screen
            ' pixels, 30 pixels inward and then shifted left by the graph width and AddXoffset.
            ' Its y origin is the pile-top elevation converted with SCLy.
            myGX = myGX - MyWidth - AddXoffset
            MYGY = Yo + (MyInfo.Top - SP.Z) * SCLy
            MyGS2.CustomLocation.X = myGX
            MyGS2.CustomLocation.Y = MYGY
            Dim TXmin As Double = MyGS.Xmin + (myGX - Xo) / MyGS.ScaleX
            MyGS2.ScaleX = MyWidth / (MyGS2.Xmax - MyGS2.Xmin)
            DrawXAxis(g, myGX, MYGY - 20 - AddYtitle, MyGS2, MyFontTitle, MyFont)
            Dim STR_MAX As Integer = Me.Ztorque.GetUpperBound(0)

            ' Distance along the pile becomes elevation through Z - distance * sin(angle).
            ' Example: at 90 degrees a distance of 4 puts the point 4 below the pile top, and at
            ' 30 degrees 2 below.
            Dim LNormal() As Double = New Double(STR_MAX) {}
            For i = 0 To STR_MAX
                LNormal(i) = SP.Z - Ztorque(i) * Math.Sin(SP.Angle * Math.PI / 180)
            Next i
            Draw_NewSingleArrayGraph(g, TtorqueCalc, LNormal, 1, MyGS2, DrawResultsSettings(39), MyGS2.ScaleX,
                                     myGX, Xo, Yo, False, "", 2, Brushes.LightBlue, False, MyGS2, 2, MyFont)

            ' Passes the torque graph's placement and scales to the shared results tracker so that
            ' later pointer lookups can map screen positions to stage MyN's torque.
            MOD_PileResultsTracker.PileResultsTracking.SetFromTorque(MyN, SP, MyGS, TXmin, Xo, Yo, MyGS2)
myEND:

            ' The cap line runs at constant |Ty| from the pile top down to the last torque
            ' elevation, so it spans exactly the drawn curve.
            If OptShowCAP = True AndAlso LNormal IsNot Nothing Then

                Dim LNm(0 To 1), Tm(0 To 1) As Double
                LNm(0) = SP.Z
                LNm(1) = LNormal(STR_MAX)
                Tm(0) = Math.Abs(Project3D.HelicalAnchors(SP.MyPile.Index).Ty)
                Tm(1) = Tm(0)
                Draw_NewSingleArrayGraph(g, Tm, LNm, 1, MyGS2, DrawResultsSettings(40), MyGS2.ScaleX,
                                         myGX, Xo, Yo, False, "", 2, Brushes.LightBlue, False, MyGS2, 2, MyFont)
            End If

        End Sub
        ''' <summary>
        ''' Builds a depth, torque table. When a depth-capacity curve exists, it adds design and
        ''' ultimate compression capacity columns. Row i + 2 reads Ztorque(i), TtorqueCalc(i) and
        ''' FdepthCOMP(i) together, so the torque and depth-capacity arrays must have matching
        ''' indexes when both exist.
        ''' </summary>
        Public Sub GenerateTorqueInstallationTable(ByRef S(,) As String)
            Dim mysU As Integer

            If Me.TorqueIsCalculated = True Then
                mysU = Ztorque.GetUpperBound(0)
            Else
                mysU = -1
            End If
            ' Without calculated torque, mysU is -1 and only the two header rows are allocated and
            ' filled.
            Dim mysUT As Integer = mysU + 2 ' header with NO capacity
            Dim myBCAP As Integer   ' DESIGN CAPACITTY 
            Dim OptCAP As Boolean
            If Me.Zdepth IsNot Nothing Then
                ReDim S(0 To 3, 0 To mysUT)
                OptCAP = True
            Else
                ReDim S(0 To 1, 0 To mysUT)
            End If

            Dim i As Integer
            i = 0 ' first line for units
            S(0, i) = "Depth"
            S(1, i) = "Est. Torque"

            i = 1 ' second line for UNITS
            S(0, i) = "(" & Project3D.GeneralInfo.UnitL & ")"
            S(1, i) = "(" & Project3D.GeneralInfo.UnitM & ")"
            If OptCAP = True Then
                i = 0 ' first line for units
                S(2, i) = "Design Comp. Capacity"
                S(3, i) = "Ultimate Comp. Capacity"

                i = 1 ' second line for UNITS
                S(2, i) = "(" & Project3D.GeneralInfo.UnitF & ")"
                S(3, i) = "(" & Project3D.GeneralInfo.UnitF & ")"
            End If
            If mysU < 0 Then Exit Sub
            For i = 0 To mysU
                myBCAP = i + 2
                S(0, myBCAP) = Math.Round(Me.Ztorque(i), 3)
                S(1, myBCAP) = Math.Round(Me.TtorqueCalc(i), Project3D.GeneralInfo.RoundM)
                If OptCAP = True Then
                    S(2, myBCAP) = Math.Round(Me.FdepthCOMP(i), Project3D.GeneralInfo.RoundF)
                    S(3, myBCAP) = Math.Round(Me.FdepthCOMP_ULT(i), Project3D.GeneralInfo.RoundF)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Load at settlement y on a load-settlement curve. Inside the curve's range it
        ''' interpolates with Find_VALatX, and beyond the last settlement it holds the last load.
        ''' Example: y = {0, 1, 2}, P = {0, 5, 8} and y = 3 give 8. A value that Find_VALatX cannot
        ''' place gives 0.
        ''' </summary>
        Public Function ReturnPatY(ByRef PY As PYresponse, ByRef y As Double) As Double
            Dim myRval As Double
            Dim myUpperRange As Double = PY.y(PY.y.GetUpperBound(0))
            If y <= myUpperRange Then
                Find_VALatX(PY.y, PY.P, y, myRval, 0)
            Else
                myRval = PY.P(PY.P.GetUpperBound(0))
            End If
            Return myRval
        End Function
        'DR is 1 if for RIGHT and -1 if for LEFT
        Public Function GetMcapAtDepth(ByRef mydepth As Double, ByRef MyN As Integer, ByRef DR_SIDE As Integer) As Double

            ' Walks stage MyN's nodes and measures the straight x–z distance from node 0. It
            ' returns the moment capacity McapXX of the first node at or beyond mydepth. Example:
            ' nodes at z = 0, -1, -2 with mydepth 1.5 give node 2. A depth past the last node
            ' returns 0.
            Dim dST As Double
            For i = 0 To Me.StressPoints(MyN).PYpileRES.GetUpperBound(0)
                dST = Math.Sqrt((Me.StressPoints(MyN).X(0) - Me.StressPoints(MyN).X(i)) ^ 2 + (Me.StressPoints(MyN).Z(0) - Me.StressPoints(MyN).Z(i)) ^ 2)
                If dST >= mydepth Then
                    If DR_SIDE <= 0 Then
                        Return Me.StressPoints(MyN).PYpileRES(i).McapXX
                    Else
                        Return Me.StressPoints(MyN).PYpileRES(i).McapXX

                    End If

                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same distance walk as GetMcapAtDepth, returning the averaged shear capacity VcapXX of
        ''' the first node at or beyond mydepth, or 0 if none reaches it.
        ''' </summary>
        Public Function GetVcapAtDepth(ByRef mydepth As Double, ByRef MyN As Integer) As Double

            Dim dST As Double
            For i = 0 To Me.StressPoints(MyN).PYpileRES.GetUpperBound(0)
                dST = Math.Sqrt((Me.StressPoints(MyN).X(0) - Me.StressPoints(MyN).X(i)) ^ 2 + (Me.StressPoints(MyN).Z(0) - Me.StressPoints(MyN).Z(i)) ^ 2)
                If dST >= mydepth Then
                    Return Me.StressPoints(MyN).PYpileRES(i).VcapXX
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Force at which the push-over curve reaches moment myMom, found by linear interpolation
        ''' between neighbouring points. The points are expected in increasing moment. Example: M =
        ''' {0, 10, 20} with Fx = {0, 4, 6} and myMom = 15 give 5. Moments above the last point
        ''' return its Fx, and unmatched ones return 0.
        ''' </summary>
        Public Function ReturnLateralFxAtMoment(ByRef lat1 As LateralPileStagePYresults, ByRef myMom As Double) As Double
            Dim mysU As Integer = lat1.PY.GetUpperBound(0)
            Dim mxTop As Double = lat1.PY(mysU).M
            If myMom > mxTop Then
                Return lat1.PY(mysU).Fx
            Else
                For i = 0 To mysU - 1
                    If myMom >= lat1.PY(i).M And myMom <= lat1.PY(i + 1).M Then
                        Return Mod_Math.Find_VALinBetweenX(myMom, lat1.PY(i).M, lat1.PY(i).Fx, lat1.PY(i + 1).M, lat1.PY(i + 1).Fx)
                    End If
                Next
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Copies stage MyN's scalar results, stress point and settlement-criteria arrays from this
        ''' object into h. On Error Resume Next skips any line that fails, such as an undersized
        ''' target array, and continues, so h should already be sized by Redim_ResultsNstages.
        ''' </summary>
        Public Sub CopyStageResults(ByRef h As HelicalPileResults, ByRef MyN As Integer)
            On Error Resume Next
            '
            h.IsActive(MyN) = IsActive(MyN)
            h.MxALL(MyN) = MxALL(MyN)
            h.MxULT(MyN) = MxULT(MyN)
            h.MyALL(MyN) = MyALL(MyN)
            h.MyULT(MyN) = MyULT(MyN)
            h.Fx(MyN) = Fx(MyN)
            h.FxTension(MyN) = FxTension(MyN)
            h.LoadVx(MyN) = LoadVx(MyN)
            h.LoadVy(MyN) = LoadVy(MyN)
            h.LoadMxx(MyN) = LoadMxx(MyN)
            h.LoadMyy(MyN) = LoadMyy(MyN)

            h.M(MyN) = M(MyN)
            h.Flat(MyN) = Flat(MyN)

            h.FS_ULT(MyN) = FS_ULT(MyN)
            h.FS_GEO(MyN) = FS_GEO(MyN)

            h.Pall(MyN) = Pall(MyN)
            h.Pult(MyN) = Pult(MyN)
            h.PallSTR(MyN) = PallSTR(MyN)
            h.PallGEO(MyN) = PallGEO(MyN)
            h.PallGEOtension(MyN) = PallGEOtension(MyN)
            h.PultSTR(MyN) = PultSTR(MyN)
            h.PultGEO(MyN) = PultGEO(MyN)
            h.PultGEOtension(MyN) = PultGEOtension(MyN)

            h.PallGEO(MyN) = PallGEO(MyN)
            h.PultSTR(MyN) = PultSTR(MyN)

            h.ResultsExist(MyN) = ResultsExist(MyN)

            'results are expressed in STRESS RATIO (demand / capacity ratio)
            'if STRESS RATIO<=1 than no problem, >1 failure
            h.StressCheckGEO(MyN) = StressCheckGEO(MyN)
            h.StressCheckGEOcomp(MyN) = StressCheckGEOcomp(MyN)
            h.StressCheckGEOtension(MyN) = StressCheckGEOtension(MyN)
            h.StressCheckSTR(MyN) = StressCheckSTR(MyN)
            h.StressCheckSTRcomp(MyN) = StressCheckSTRcomp(MyN)
            h.StressCheckSTRtension(MyN) = StressCheckSTRtension(MyN)


            h.StressCheck(MyN) = StressCheck(MyN)
            h.StressCheckGEO(MyN) = StressCheckGEO(MyN)

            h.CapSTRcalc(MyN) = CapSTRcalc(MyN)
            h.CapGEOcalc(MyN) = CapGEOcalc(MyN)
            h.Tsteel(MyN) = Tsteel(MyN)
            h.Tprotection(MyN) = Tprotection(MyN)
            h.TlossSteel(MyN) = TlossSteel(MyN)
            h.TlossProtect(MyN) = TlossProtect(MyN)


            ''''''''''''''''''''''''''''''''''''''''''''
            'Copy capacities
            h.FXshaftGEO(MyN) = FXshaftGEO(MyN)
            h.FXshaftTensionGEO(MyN) = Me.FXshaftTensionGEO(MyN)
            h.FXshaftGEO_ULT(MyN) = FXshaftGEO_ULT(MyN)
            h.FXcylinderGEO(MyN) = FXcylinderGEO(MyN)
            h.FXcylinderGEO_Tension(MyN) = FXcylinderGEO_Tension(MyN)
            h.FXcylinderGEO_ULT(MyN) = FXcylinderGEO_ULT(MyN)
            h.FXindividualPlate(MyN) = FXindividualPlate(MyN)
            h.FXindividualPlate_ULT(MyN) = FXindividualPlate_ULT(MyN)
            h.FXindividualPlateTension(MyN) = FXindividualPlateTension(MyN)
            h.FXindividualPlateTension_ULT(MyN) = FXindividualPlateTension_ULT(MyN)
            h.FXcylinderMethod(MyN) = FXcylinderMethod(MyN)
            h.FXcylinderMethod_ULT(MyN) = FXcylinderMethod_ULT(MyN)
            h.FXcylinderMethod_Tension(MyN) = FXcylinderMethod_Tension(MyN)
            h.FXcylinderMethod_Tension_ULT(MyN) = Me.FXcylinderMethod_Tension_ULT(MyN)

            h.FXshaftCylinderGEO(MyN) = FXshaftCylinderGEO(MyN)
            h.FXshaftCylinderGEO_ULT(MyN) = FXshaftCylinderGEO_ULT(MyN)
            h.FXshaftCylinderGEOtension(MyN) = FXshaftCylinderGEOtension(MyN)
            h.Lunbraced(MyN) = Me.Lunbraced(MyN)
            h.MyXML(MyN) = Me.MyXML(MyN)
            ' The tip plate copies its own stage data, and the stress point is copied with
            ' CopyStageXML = -1, so all of its audit rows are taken.
            Me.MyTipPlate.CopyStageResults(h.MyTipPlate, MyN)
            CopyStressPoint(Me.StressPoints(MyN), h.StressPoints(MyN), -1)


            ' Only the per-criterion arrays are copied. The PY curve list and the GEO summary
            ' scalars of PYcriteria(MyN) are not touched here.
            Array_Copy(Me.PYcriteria(MyN).Pall, h.PYcriteria(MyN).Pall)
            Array_Copy(Me.PYcriteria(MyN).Pult, h.PYcriteria(MyN).Pult)
            Array_Copy(Me.PYcriteria(MyN).HasPult, h.PYcriteria(MyN).HasPult, -1)
            Array_Copy(Me.PYcriteria(MyN).yAll, h.PYcriteria(MyN).yAll)
            Array_Copy(Me.PYcriteria(MyN).yUlt, h.PYcriteria(MyN).yUlt)

        End Sub
        ''' <summary>
        ''' Copies one stage's node data from S1 into S2. Array_Copy handles the plain arrays. The
        ''' soil layers are shared by reference, while each node's PYpileResult structure is copied
        ''' by value. CopyStageXML below -1's default copies every audit row; a stage index copies
        ''' only that row.
        ''' </summary>
        Public Sub CopyStressPoint(ByRef S1 As StressPoint, ByRef S2 As StressPoint, Optional CopyStageXML As Integer = -1)
            ''''''''''''''''''''''''''''''''''''''''''''''
            ' GEOMETRY
            ''''''''''''''''''''''''''''''''''''''''''''''
            Array_Copy(S1.Z, S2.Z)
            Array_Copy(S1.X, S2.X)
            Array_Copy(S1.SVeff, S2.SVeff)
            Array_Copy(S1.SHeff, S2.SHeff)
            Array_Copy(S1.KhLat, S2.KhLat)
            Array_Copy(S1.SVtot, S2.SVtot)
            Array_Copy(S1.U, S2.U)
            Array_Copy(S1.fr, S2.fr)
            Array_Copy(S1.q, S2.q)
            Array_Copy(S1.c, S2.c)
            Array_Copy(S1.tf_shaft, S2.tf_shaft)
            Array_Copy(S1.tf_shaftForTorque, S2.tf_shaftForTorque)
            Array_Copy(S1.D_Shaft, S2.D_Shaft)
            Array_Copy(S1.tf_cylinder, S2.tf_cylinder)
            Array_Copy(S1.D_Cylinder, S2.D_Cylinder)
            ' Arrays are reference types, so S2 and S1 now point to the same soil-layer array and
            ' a change through either is seen by both.
            S2.SL = S1.SL
            Array_Copy(S1.OCR, S2.OCR)
            '
            Dim L As Integer = S1.X.GetUpperBound(0)
            ReDim S2.PYpileRES(0 To L)
            ReDim S2.AxialSpring(0 To L)
            ReDim S2.AxialSpringTension(0 To L)
            For i = 0 To L
                ' PYpileResult is a structure, so this assignment copies its fields. The arrays
                ' inside it, such as DxEigen, still point to the same data as S1's entry.
                S2.PYpileRES(i) = S1.PYpileRES(i)
                CopyPYresponse(S1.AxialSpring(i), S2.AxialSpring(i))
                CopyPYresponse(S1.AxialSpringTension(i), S2.AxialSpringTension(i))
            Next
            '''''''''''''''''''''''''''''''''''''''''''''''
            Array_Copy(S1.MySurfaceAng, S2.MySurfaceAng)
            Array_Copy(S1.KaLat, S2.KaLat)
            Array_Copy(S1.KpLat, S2.KpLat)

            '
            Array_Copy(S1.N60, S2.N60)
            Array_Copy(S1.N60_NotDepthCorrected, S2.N60_NotDepthCorrected)
            Array_Copy(S1.Nspt, S2.Nspt)
            Array_Copy(S1.Vpile, S2.Vpile)
            Array_Copy(S1.Omega, S2.Omega)
            Array_Copy(S1.NHsectionID, S2.NHsectionID, -1)
            Array_Copy(S1.percentageL, S2.percentageL)
            Array_Copy(S1.Lid, S2.Lid, -1)
            Array_Copy(S1.PER, S2.PER)
            'auditability
            Dim U As Integer = S1.MyXML.GetUpperBound(0)
            Dim CopyStage As Integer = CopyStageXML
            If U >= 0 Then
                ReDim Preserve S2.MyXML(0 To U)
                If CopyStage < 0 Then
                    For i = 0 To U
                        S2.MyXML(i) = New MyXML_Result
                        S2.MyXML(i).MyRow.Clear()
                        S2.MyXML(i).MyRow.AddRange(S1.MyXML(i).MyRow)
                    Next
                Else
                    S2.MyXML(CopyStage) = New MyXML_Result
                    S2.MyXML(CopyStage).MyRow.AddRange(S1.MyXML(CopyStage).MyRow)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds signed moment envelopes over stages iST1..iST2: the most positive and most
        ''' negative of top and bottom x-x moment at each node. Negative bounds select the first or
        ''' last stage. The node count comes from stage iST1, which must therefore be a valid stage
        ''' index.
        ''' </summary>
        Public Sub SetEnvelopeMoments(ByRef iST1 As Integer, ByRef iST2 As Integer,
                                      ByRef Mneg() As Double, ByRef Mpos() As Double,
                                      ByRef OptSetUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Dim myU As Integer
            Dim i As Integer
            i = 0
            myU = Me.IsActive.GetUpperBound(0)
            If iST2 >= 0 Then myU = iST2
            If iST1 >= 0 Then i = iST1
            '
            Dim myUP As Integer = StressPoints(iST1).PYpileRES.GetUpperBound(0)
            ' Both envelopes restart at zero, so Mpos is never below 0 and Mneg never above 0.
            ' Because the parameters are ByRef, the caller's variables receive these new arrays.
            ReDim Mneg(0 To myUP)
            ReDim Mpos(0 To myUP)
            '
            Dim myF As Double
            For j = i To myU
                myF = 1
                ' For ultimate envelopes each stage's moments are scaled by its structural factor.
                ' Example: MTOP_XX = 5 and MBOT_XX = -3 with factor 1.5 give Mpos 7.5 and Mneg
                ' -4.5 at that node.
                If OptSetUltimate = True Then
                    myF = DS.Stages(j).FS_STR_Wall
                End If
                For k = 0 To myUP
                    Mpos(k) = Math.Max(Mpos(k), StressPoints(j).PYpileRES(k).MTOP_XX * myF)
                    Mpos(k) = Math.Max(Mpos(k), StressPoints(j).PYpileRES(k).MBOT_XX * myF)
                    Mneg(k) = Math.Min(Mneg(k), StressPoints(j).PYpileRES(k).MTOP_XX * myF)
                    Mneg(k) = Math.Min(Mneg(k), StressPoints(j).PYpileRES(k).MBOT_XX * myF)
                Next
            Next
        End Sub
        ''' <summary>
        ''' Absolute x-x shear envelope over stages iST1..iST2, with both element ends counted and
        ''' the same optional per-stage factor as the moment envelope. Sizing again comes from stage
        ''' iST1.
        ''' </summary>
        Public Sub SetEnvelopeShears(ByRef iST1 As Integer, ByRef iST2 As Integer,
                               ByRef Vshear() As Double,
                              ByRef OptSetUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Dim myU As Integer
            Dim i As Integer
            i = 0
            myU = Me.IsActive.GetUpperBound(0)
            If iST2 >= 0 Then myU = iST2
            If iST1 >= 0 Then i = iST1
            '
            Dim myUP As Integer = StressPoints(iST1).PYpileRES.GetUpperBound(0)
            ReDim Vshear(0 To myUP)
            '
            Dim myF As Double
            For j = i To myU
                myF = 1
                If OptSetUltimate = True Then
                    myF = DS.Stages(j).FS_STR_Wall
                End If
                For k = 0 To myUP
                    Vshear(k) = Math.Max(Vshear(k), Math.Abs(StressPoints(j).PYpileRES(k).VTOP_XX * myF))
                    Vshear(k) = Math.Max(Vshear(k), Math.Abs(StressPoints(j).PYpileRES(k).VBOT_XX * myF))
                Next
            Next
        End Sub
        ''' <summary>
        ''' Table of elevation, negative and positive moment and shear envelopes over stages
        ''' iST1..iST2. Headers always fill rows 0 and 1. If no stage in the range has node results,
        ''' only those two rows come back.
        ''' </summary>
        Public Function GenerateEnvelopeCustomTable(ByRef iST1 As Integer, ByRef iST2 As Integer,
                                                ByRef MyI As MODprojectInfo.ProjectInformation,
                                                    ByVal OptGenUltimate As Boolean,
                                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                    Optional ByRef OPTNAME As String = "") As String(,)

            Dim i As Integer = -1
            For j = iST1 To iST2
                If Me.StressPoints(j).PYpileRES IsNot Nothing Then
                    i = Math.Max(i, Me.StressPoints(j).PYpileRES.GetUpperBound(0))
                End If
            Next
            ' i is the largest node bound among the stages, so bHeader = i + 2 is the last row
            ' index. Example: stages with 10 and 12 nodes give i = 11 and rows 0..13.
            Dim bHeader As Integer = 2 + i
            Dim mySTR(0 To 3, 0 To bHeader) As String
            Dim myU As Integer
            mySTR(0, 0) = OPTNAME & "EL. " & "(" & MyI.UnitL & ")"
            mySTR(1, 0) = "-Moment"
            mySTR(2, 0) = "+Moment"
            mySTR(3, 0) = "Shear"
            mySTR(0, 1) = "(" & MyI.UnitL & ")"
            mySTR(1, 1) = "(" & MyI.UnitM & ")"
            mySTR(2, 1) = "(" & MyI.UnitM & ")"
            mySTR(3, 1) = "(" & MyI.UnitF & ")"
            If i < 0 Then
                Return mySTR

            End If

            Dim myMneg() As Double = New Double(i) {}
            Dim myMpos() As Double = New Double(i) {}

            Dim myVshear() As Double = New Double(i) {}
            '
            SetEnvelopeMoments(iST1, iST2,
                               myMneg, myMpos,
                               OptGenUltimate, DS)
            SetEnvelopeShears(iST1, iST2,
                               myVshear,
                              OptGenUltimate, DS)
            ' The envelope arrays are sized from stage iST1, so rows stop at the smaller of that
            ' length and i. Elevations are also read from stage iST1.
            For j = 0 To Math.Min(i, myMneg.GetUpperBound(0))
                myU = j + 2
                mySTR(0, myU) = Math.Round(Me.StressPoints(iST1).Z(j), 3)
                mySTR(1, myU) = Math.Round(myMneg(j), MyI.RoundM)
                mySTR(2, myU) = Math.Round(myMpos(j), MyI.RoundM)
                mySTR(3, myU) = Math.Round(myVshear(j), MyI.RoundF)


            Next

            Return mySTR
        End Function
        ''' <summary>
        ''' Maps a stress ratio to a display color through interpolatedColor. Type picks total,
        ''' structural or geotechnical, and StressResultB picks point, stage or global. Codes
        ''' outside those ranges leave the ratio at 0. An exception returns the default Color value
        ''' instead of failing.
        ''' </summary>
        Public Function SupportStressColor(ByRef MyN As Integer, ByRef Type As Integer, ByRef StressResultB As Integer) As System.Drawing.Color
            'type = 0 for TOTAL
            'type = 1 for structural
            'type = 2 for geotechical
            ' Stress RESULT BASE  StressResultB
            ' = 0 FOR SINGLE POINT
            ' = 1 FOR SINGLE STAGE
            ' = 2 FOR GLOBAL 
            Dim myC As System.Drawing.Color
            Dim StrssRdistItem As Double
            Try
                Select Case Type
                    Case 0
                        Select Case StressResultB
                            Case 0
                                StrssRdistItem = Me.StressCheck(MyN)
                            Case 1
                                StrssRdistItem = StressCheckMax
                            Case 2
                                StrssRdistItem = StressCheckMaxGlobal
                        End Select

                    Case 1
                        Select Case StressResultB
                            Case 0
                                StrssRdistItem = Me.StressCheckSTR(MyN)
                            Case 1
                                StrssRdistItem = StressCheckMaxSTR
                            Case 2
                                StrssRdistItem = StressCheckMaxSTRGlobal

                        End Select
                    Case 2
                        Select Case StressResultB
                            Case 0
                                StrssRdistItem = Me.StressCheckGEO(MyN)
                            Case 1
                                StrssRdistItem = StressCheckMaxGEO
                            Case 2
                                StrssRdistItem = StressCheckMaxGEOGlobal

                        End Select
                End Select


                myC = interpolatedColor(StrssRdistItem)
            Catch ex As Exception
                GoTo myEnd
            End Try
myEnd:
            Return myC
        End Function
        ''' <summary>
        ''' Clears the five depth-capacity arrays together so that a later
        ''' GenerateDepthCapacityTable sees Zdepth as Nothing and returns no table.
        ''' </summary>
        Public Sub EraseDepthResults()
            Erase FdepthCOMP
            Erase FdepthCOMP_ULT
            Erase FdepthTEN
            Erase FdepthTEN_ULT
            Erase Zdepth

        End Sub
        ''' <summary>
        ''' Grows or shrinks the five depth-capacity arrays to upper bound i while keeping existing
        ''' entries, which keeps them the same length for the table builders.
        ''' </summary>
        Public Sub RedimPreserveDepthResults(ByRef i As Integer)
            ReDim Preserve FdepthCOMP(0 To i)
            ReDim Preserve FdepthCOMP_ULT(0 To i)
            ReDim Preserve FdepthTEN(0 To i)
            ReDim Preserve FdepthTEN_ULT(0 To i)
            ReDim Preserve Zdepth(0 To i)

        End Sub
        ''' <summary>
        ''' Largest shaft diameter over the nodes of stage 0 only; later stages are not examined.
        ''' </summary>
        Public Function GetNHpileDmax() As Double
            Dim myD As Double
            For u = 0 To Me.StressPoints(0).D_Shaft.GetUpperBound(0)
                myD = Math.Max(myD, Me.StressPoints(0).D_Shaft(u))
            Next
            Return myD
        End Function

        ''' <summary>
        ''' Per-stage lateral summary: stage name, head fixity, cyclic loading, elastic or nonlinear
        ''' pile, top force, deflection and maximum moment in x and y. Rows 0 and 1 are titles and
        ''' units, and stage i fills entry i + 2.
        ''' </summary>
        Public Sub GenerateLateralPY_ResultTable(ByRef S(,) As String, ByRef DS As MOD_DesignSectionClass.DesignSection)
            '
            Dim i, k As Integer
            Dim nST As Integer = IsActive.GetUpperBound(0)
            Dim nCol As Integer = nST + 2
            ReDim S(0 To 9, 0 To nCol)
            S(0, 0) = "Stage"
            S(0, 1) = "Name"

            S(1, 0) = "Top Of"
            S(1, 1) = "pile"

            S(2, 0) = "Cyclic"
            S(2, 1) = "Conditions"

            S(3, 0) = "Pile section"
            S(3, 1) = "Response"

            S(4, 0) = "Lat. Force Fx"
            S(4, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(5, 0) = GREEK_DELTA & ".x"
            S(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

            S(6, 0) = "Mx.max"
            S(6, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"

            S(7, 0) = "Lat. Force Fy"
            S(7, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(8, 0) = GREEK_DELTA & ".y"
            S(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

            S(9, 0) = "My.max"
            S(9, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"

            Dim myDval As Double
            Dim mymsg As String
            For i = 0 To IsActive.GetUpperBound(0)
                k = i + 2
                'stage name:
                S(0, k) = DS.Stages(i).Name
                'pile head condition
                mymsg = "Free"
                If DS.Stages(i).HelicalSettings.LateralAssume.HeadIsFixedForRotation = True Then
                    mymsg = "Fixed"
                End If
                S(1, k) = mymsg
                'for CYCLIC loading
                mymsg = "No"
                If DS.Stages(i).HelicalSettings.LateralAssume.IsCyclicLoading = True Then
                    mymsg = DS.Stages(i).HelicalSettings.LateralAssume.NoCycles & " cycles"
                End If
                S(2, k) = mymsg
                'is TYPE OF NONLINER analysis 
                mymsg = "Elastic"
                If DS.Stages(i).HelicalSettings.LateralAssume.NonLinearPile = True Then
                    mymsg = "Nonlinear"
                End If
                S(3, k) = mymsg
                ' Node 0 is the pile top, so its bottom shear and deflection are reported as the
                ' head force and displacement of that stage.
                S(4, k) = Math.Round(StressPoints(i).PYpileRES(0).VBOT_XX, Project3D.GeneralInfo.RoundF)
                S(5, k) = Math.Round(StressPoints(i).PYpileRES(0).DX, Project3D.GeneralInfo.RoundDX)
                myDval = ReturnMaxLatMoment(i)
                S(6, k) = Math.Round(myDval, Project3D.GeneralInfo.RoundM)

                S(7, k) = Math.Round(StressPoints(i).PYpileRES(0).VBOT_YY, Project3D.GeneralInfo.RoundF)
                S(8, k) = Math.Round(StressPoints(i).PYpileRES(0).DY, Project3D.GeneralInfo.RoundDX)
                myDval = ReturnMaxLatMomentYY(i)
                S(9, k) = Math.Round(myDval, Project3D.GeneralInfo.RoundM)
            Next
            '
        End Sub
        ''' <summary>
        ''' Lists the points of one push-over curve as index, deflection, force and moment. A curve
        ''' without points leaves S as the caller passed it.
        ''' </summary>
        Public Sub GenerateLateralPY_PushOverTable(ByRef S(,) As String, ByRef LatR As LateralPileStagePYresults)
            If LatR.PY Is Nothing Then Exit Sub
            Dim Fv(), DXv(), Mv() As Double
            Dim myU As Integer = LatR.PY.GetUpperBound(0)
            ReDim Fv(myU)
            ReDim DXv(myU)
            ReDim Mv(myU)
            Dim i As Integer
            For i = 0 To myU

                Fv(i) = LatR.PY(i).Fx
                DXv(i) = LatR.PY(i).DX
                Mv(i) = LatR.PY(i).M
            Next
            '
            ReDim S(0 To 3, 0 To myU + 2)
            S(0, 0) = "Point"
            S(0, 1) = " "
            '
            S(1, 0) = "Dx"
            S(1, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
            S(2, 0) = "Lat. Force"
            S(2, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(3, 0) = "Max. Moment"
            S(3, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
            '
            Dim bHeader As Integer
            For i = 0 To myU
                bHeader = i + 2
                S(0, bHeader) = i
                S(1, bHeader) = Math.Round(DXv(i), Project3D.GeneralInfo.RoundDX)
                S(2, bHeader) = Math.Round(Fv(i), Project3D.GeneralInfo.RoundF)
                S(3, bHeader) = Math.Round(Mv(i), Project3D.GeneralInfo.RoundM)
            Next
        End Sub
        ''' <summary>
        ''' Per-node table of one load case's full lateral results in both directions. Elevations
        ''' and offsets come from stage 0's StressPoint, so P must have no more entries than that
        ''' stage has nodes.
        ''' </summary>
        Public Sub GenerateLateralResultTableForSingleLoad(ByRef S(,) As String,
                                                           ByRef P() As PYpileResult)
            If P Is Nothing Then Exit Sub
            Dim myU As Integer = P.GetUpperBound(0)
            ReDim S(0 To 16, 0 To myU + 2)


            Dim j As Integer = 0
            S(0, j) = "Node"
            S(1, j) = "El."
            S(2, j) = "x"
            S(3, j) = "Mtop.xx"
            S(4, j) = "Mbot.xx"
            S(5, j) = "Vtop.xx"
            S(6, j) = "Vbot.xx"
            S(7, j) = GREEK_DELTA & "x"
            S(8, j) = "Rxx"
            S(9, j) = "Mtop.yy"
            S(10, j) = "Mbot.yy"
            S(11, j) = "Vtop.yy"
            S(12, j) = "Vbot.yy"
            S(13, j) = GREEK_DELTA & "y"
            S(14, j) = "Ryy"
            S(15, j) = "EI"
            S(16, j) = "k"

            j = 1
            S(0, j) = "No."
            S(1, j) = "(" & Project3D.GeneralInfo.UnitL & ")"
            S(2, j) = "(" & Project3D.GeneralInfo.UnitL & ")"
            S(3, j) = "(" & Project3D.GeneralInfo.UnitM & ")"
            S(4, j) = "(" & Project3D.GeneralInfo.UnitM & ")"
            S(5, j) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(6, j) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(7, j) = "(" & Project3D.GeneralInfo.UnitD & ")"
            S(8, j) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"

            S(9, j) = "(" & Project3D.GeneralInfo.UnitM & ")"
            S(10, j) = "(" & Project3D.GeneralInfo.UnitM & ")"
            S(11, j) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(12, j) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(13, j) = "(" & Project3D.GeneralInfo.UnitD & ")"
            S(14, j) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"

            S(15, j) = "(" & Project3D.GeneralInfo.UnitE & "*" & Project3D.GeneralInfo.UnitI & ")"
            S(16, j) = "(" & 1 & "*" & Project3D.GeneralInfo.UnitL & ")"

            For i = 0 To myU
                j = j + 1
                S(0, j) = i
                S(1, j) = Math.Round(Me.StressPoints(0).Z(i), 3)
                S(2, j) = Math.Round(Me.StressPoints(0).X(i), 3)

                S(3, j) = Math.Round(P(i).MTOP_XX, Project3D.GeneralInfo.RoundM)
                S(4, j) = Math.Round(P(i).MBOT_XX, Project3D.GeneralInfo.RoundM)
                S(5, j) = Math.Round(P(i).VTOP_XX, Project3D.GeneralInfo.RoundF + 1)
                S(6, j) = Math.Round(P(i).VBOT_XX, Project3D.GeneralInfo.RoundF + 1)
                S(7, j) = Math.Round(P(i).DX, Project3D.GeneralInfo.RoundDX)
                S(8, j) = Math.Round(P(i).HReaction_XX, Project3D.GeneralInfo.RoundF + 1)

                S(9, j) = Math.Round(P(i).MTOP_YY, Project3D.GeneralInfo.RoundM)
                S(10, j) = Math.Round(P(i).MBOT_YY, Project3D.GeneralInfo.RoundM)
                S(11, j) = Math.Round(P(i).VTOP_YY, Project3D.GeneralInfo.RoundF + 1)
                S(12, j) = Math.Round(P(i).VBOT_YY, Project3D.GeneralInfo.RoundF + 1)
                S(13, j) = Math.Round(P(i).DY, Project3D.GeneralInfo.RoundDX)
                S(14, j) = Math.Round(P(i).HReaction_YY, Project3D.GeneralInfo.RoundF + 1)
                S(15, j) = Math.Round(P(i).EI, Project3D.GeneralInfo.RoundF + 1)
                S(16, j) = P(i).THETA

            Next
        End Sub

        ''' <summary>
        ''' Largest absolute x-x moment over stage MyN's nodes. An error such as missing node
        ''' results jumps to myError and returns the value reached so far, 0 if the loop never ran.
        ''' </summary>
        Public Function ReturnMaxLatMoment(ByRef MyN As Integer) As Double
            Dim myMMAX As Double
            On Error GoTo myError
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                myMMAX = Math.Max(myMMAX, Math.Abs(StressPoints(MyN).PYpileRES(i).MBOT_XX))
                myMMAX = Math.Max(myMMAX, Math.Abs(StressPoints(MyN).PYpileRES(i).MTOP_XX))

            Next

myError:
            Return myMMAX
        End Function
        ''' <summary>
        ''' Y-y counterpart of ReturnMaxLatMoment, with the same error handling that returns the
        ''' partial maximum.
        ''' </summary>
        Public Function ReturnMaxLatMomentYY(ByRef MyN As Integer) As Double
            Dim myMMAX As Double
            On Error GoTo myError
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                myMMAX = Math.Max(myMMAX, Math.Abs(StressPoints(MyN).PYpileRES(i).MBOT_YY))
                myMMAX = Math.Max(myMMAX, Math.Abs(StressPoints(MyN).PYpileRES(i).MTOP_YY))

            Next

myError:
            Return myMMAX
        End Function
        ''' <summary>
        ''' Largest resultant moment, sqrt(Mxx² + Myy²), over both element ends of every node of the
        ''' stage. An error returns the value reached so far.
        ''' </summary>
        Public Function ReturnMaxLatMomentComb(ByRef MyN As Integer) As Double
            Dim myMMAX As Double
            On Error GoTo myError
            For i = 0 To StressPoints(MyN).PYpileRES.GetUpperBound(0)
                myMMAX = Math.Max(myMMAX, Math.Sqrt(StressPoints(MyN).PYpileRES(i).MBOT_YY ^ 2 + StressPoints(MyN).PYpileRES(i).MBOT_XX ^ 2))
                myMMAX = Math.Max(myMMAX, Math.Sqrt(StressPoints(MyN).PYpileRES(i).MTOP_YY ^ 2 + StressPoints(MyN).PYpileRES(i).MTOP_XX ^ 2))

            Next

myError:
            Return myMMAX
        End Function

        ''' <summary>
        ''' Refreshes the governing x, y and combined lateral results in that order. The combined
        ''' pass depends only on node results, not on the first two.
        ''' </summary>
        Public Sub UpdateAlllateralReported(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                       ByRef IgnorePushOver As Boolean)
            UpdateLateralCriticalDX(DS, IgnorePushOver)
            UpdateLateralCriticalDY(DS, IgnorePushOver)
            UpdateLateralCriticalDcomb()
        End Sub
        ''' <summary>
        ''' When a stage is analysed by load value and the report is set at a chosen deflection,
        ''' force and moment are read off each stage's push-over curve at LA.DXreport. Otherwise the
        ''' method falls back to UpdateLateralCriticalDX.
        ''' </summary>
        Public Sub UpdateLateralReportedDX(ByRef LA As MOD_HelicalPileAnalysisSettings.LateralPileAnalysisAssumptions,
                                   ByRef DS As MOD_DesignSectionClass.DesignSection,
                                           ByRef IgnorePushOver As Boolean)
            If LA.AnalysisType = 1 And LA.ReportAtDXlevel = True Then
                Dim mysuM(), myF(), myDX() As Double
                ' Stage 0 seeds the governing values, with curve values taken as absolutes so that
                ' the lookup works on a rising curve.
                PassPushOverResultsToArrays(LateralPY(0), mysuM, myF, myDX, True)
                Find_VALatX(myDX, myF, LA.DXreport, LateralCritical.Fx, 0)
                Find_VALatX(myDX, mysuM, LA.DXreport, LateralCritical.M, 0)
                LateralCritical.DX = LA.DXreport
                LateralPY(0).FXreport = LateralCritical.Fx
                LateralPY(0).Mreport = LateralCritical.M
                LateralPY(0).DXreport = LateralCritical.DX

                If Me.IsActive.GetUpperBound(0) > 0 Then

                    For mj = 1 To Me.IsActive.GetUpperBound(0)
                        Dim myFi As Double
                        PassPushOverResultsToArrays(Me.LateralPY(mj), mysuM, myF, myDX, True)
                        Find_VALatX(myDX, myF, LA.DXreport, myFi, 0)
                        LateralPY(mj).FXreport = myFi
                        Find_VALatX(myDX, myF, LA.DXreport, LateralPY(mj).FXreport, 0)
                        Find_VALatX(myDX, mysuM, LA.DXreport, LateralPY(mj).Mreport, 0)

                        'update the max moment
                        If myFi < LateralCritical.Fx Then
                            ' A stage replaces the governing result when it reaches DXreport with
                            ' less force than the current one. The governing x result therefore
                            ' keeps the lowest force at that deflection and its moment.
                            Find_VALatX(myDX, mysuM, LA.DXreport, LateralCritical.M, 0)
                            LateralCritical.Fx = myFi
                        End If
                    Next
                End If

            Else
                UpdateLateralCriticalDX(DS, IgnorePushOver)
            End If

        End Sub
        ''' <summary>
        ''' Stage 0's top node seeds the governing x result, and each later stage may replace it.
        ''' With IgnorePushOver, or when AnalysisType is 1, the larger absolute head shear wins.
        ''' When AnalysisType is 0, the larger head deflection wins. Each stage's own reported
        ''' force, moment and deflection are always written.
        ''' </summary>
        Public Sub UpdateLateralCriticalDX(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IgnorePushOver As Boolean)

            'Lateral DX
            'stage 0 sets the reference value
            LateralCritical.DX = Me.StressPoints(0).PYpileRES(0).DX
            LateralCritical.Fx = Math.Abs(Me.StressPoints(0).PYpileRES(0).VBOT_XX)
            LateralCritical.M = ReturnMaxLatMoment(0)

            LateralPY(0).FXreport = LateralCritical.Fx
            LateralPY(0).Mreport = LateralCritical.M
            LateralPY(0).DXreport = LateralCritical.DX

            If Me.IsActive.GetUpperBound(0) > 0 Then

                For iST = 1 To Me.IsActive.GetUpperBound(0)
                    ' Example for the force rule: a governing 12 and a stage with VBOT_XX = -15
                    ' give 15, together with that stage's deflection and maximum moment.
                    If IgnorePushOver = True Then 'if assumed pile push over graph is IGNORED
                        If Math.Abs(LateralCritical.Fx) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX) Then
                            LateralCritical.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DX)
                            LateralCritical.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX)
                            LateralCritical.M = ReturnMaxLatMoment(iST)
                        End If
                    Else
                        Select Case DS.Staging(0).S(iST).HelicalSettings.LateralAssume.AnalysisType
                            Case 0 'by PY
                                If Math.Abs(LateralCritical.DX) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).DX) Then
                                    LateralCritical.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DX)
                                    LateralCritical.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX)
                                    LateralCritical.M = ReturnMaxLatMoment(iST)
                                End If
                            Case 1 'by load value
                                If Math.Abs(LateralCritical.Fx) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX) Then
                                    LateralCritical.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DX)
                                    LateralCritical.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX)
                                    LateralCritical.M = ReturnMaxLatMoment(iST)
                                End If
                        End Select

                    End If
                    ' Reported values for every stage are written whether or not the stage became
                    ' governing.
                    LateralPY(iST).FXreport = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_XX)
                    LateralPY(iST).Mreport = ReturnMaxLatMoment(iST)
                    LateralPY(iST).DXreport = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DX)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Y-direction counterpart of UpdateLateralReportedDX: values are read at LA.DXreport from
        ''' the y-y push-over curves, and otherwise the method falls back to
        ''' UpdateLateralCriticalDY.
        ''' </summary>
        Public Sub UpdateLateralReportedDY(ByRef LA As MOD_HelicalPileAnalysisSettings.LateralPileAnalysisAssumptions,
                                   ByRef DS As MOD_DesignSectionClass.DesignSection,
                                           ByRef IgnorePushOver As Boolean)
            If LA.AnalysisType = 1 And LA.ReportAtDXlevel = True Then
                Dim mysuM(), myF(), myDX() As Double
                PassPushOverResultsToArrays(LateralPY_YY(0), mysuM, myF, myDX, True)
                Find_VALatX(myDX, myF, LA.DXreport, LateralCritical_YY.Fx, 0)
                Find_VALatX(myDX, mysuM, LA.DXreport, LateralCritical_YY.M, 0)
                LateralCritical_YY.DX = LA.DXreport
                LateralPY_YY(0).FXreport = LateralCritical_YY.Fx
                LateralPY_YY(0).Mreport = LateralCritical_YY.M
                LateralPY_YY(0).DXreport = LateralCritical_YY.DX

                If Me.IsActive.GetUpperBound(0) > 0 Then

                    For mj = 1 To Me.IsActive.GetUpperBound(0)
                        Dim myFi As Double
                        PassPushOverResultsToArrays(Me.LateralPY_YY(mj), mysuM, myF, myDX, True)
                        Find_VALatX(myDX, myF, LA.DXreport, myFi, 0)
                        LateralPY_YY(mj).FXreport = myFi
                        Find_VALatX(myDX, myF, LA.DXreport, LateralPY_YY(mj).FXreport, 0)
                        Find_VALatX(myDX, mysuM, LA.DXreport, LateralPY_YY(mj).Mreport, 0)

                        'update the max moment
                        If myFi < LateralCritical_YY.Fx Then
                            Find_VALatX(myDX, mysuM, LA.DXreport, LateralCritical_YY.M, 0)
                            LateralCritical_YY.Fx = myFi
                        End If
                    Next
                End If

            Else
                UpdateLateralCriticalDY(DS, IgnorePushOver)
            End If

        End Sub
        ''' <summary>
        ''' Y-direction counterpart of UpdateLateralCriticalDX. It uses DY and VBOT_YY and stores
        ''' the y deflection in the DX field of LateralCritical_YY, and it reads each stage's
        ''' analysis type from DS.Stages.
        ''' </summary>
        Public Sub UpdateLateralCriticalDY(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IgnorePushOver As Boolean)

            'Lateral DY
            'stage 0 sets the reference value
            LateralCritical_YY.DX = Me.StressPoints(0).PYpileRES(0).DY
            LateralCritical_YY.Fx = Math.Abs(Me.StressPoints(0).PYpileRES(0).VBOT_YY)
            LateralCritical_YY.M = ReturnMaxLatMomentYY(0)

            LateralPY_YY(0).FXreport = LateralCritical_YY.Fx
            LateralPY_YY(0).Mreport = LateralCritical_YY.M
            LateralPY_YY(0).DXreport = LateralCritical_YY.DX

            If Me.IsActive.GetUpperBound(0) > 0 Then

                For iST = 1 To Me.IsActive.GetUpperBound(0)
                    If IgnorePushOver = True Then 'if assumed pile push over graph is IGNORED
                        If Math.Abs(LateralCritical_YY.Fx) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY) Then
                            LateralCritical_YY.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DY)
                            LateralCritical_YY.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY)
                            LateralCritical_YY.M = ReturnMaxLatMomentYY(iST)
                        End If
                    Else
                        Select Case DS.Stages(iST).HelicalSettings.LateralAssume.AnalysisType
                            Case 0 'by PY
                                If Math.Abs(LateralCritical_YY.DX) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).DY) Then
                                    LateralCritical_YY.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DY)
                                    LateralCritical_YY.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY)
                                    LateralCritical_YY.M = ReturnMaxLatMomentYY(iST)
                                End If
                            Case 1 'by load value
                                If Math.Abs(LateralCritical_YY.Fx) < Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY) Then
                                    LateralCritical_YY.DX = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DY)
                                    LateralCritical_YY.Fx = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY)
                                    LateralCritical_YY.M = ReturnMaxLatMomentYY(iST)
                                End If
                        End Select

                    End If
                    LateralPY_YY(iST).FXreport = Math.Abs(Me.StressPoints(iST).PYpileRES(0).VBOT_YY)
                    LateralPY_YY(iST).Mreport = ReturnMaxLatMomentYY(iST)
                    LateralPY_YY(iST).DXreport = Math.Abs(Me.StressPoints(iST).PYpileRES(0).DY)
                Next
            End If

        End Sub
        ''' <summary>
        ''' When reporting at a chosen deflection is active for a load-value analysis, the combined
        ''' result is left as it is; otherwise it is recomputed from node results.
        ''' </summary>
        Public Sub UpdateLateralReportedCombined(ByRef LA As MOD_HelicalPileAnalysisSettings.LateralPileAnalysisAssumptions)
            If LA.AnalysisType = 1 And LA.ReportAtDXlevel = True Then
                Exit Sub
            Else
                UpdateLateralCriticalDcomb()

            End If
        End Sub
        ''' <summary>
        ''' Combined governing values are vector magnitudes at the pile top. Example: DX = 3 and DY
        ''' = 4 give 5. Deflection, force and moment each take their own maximum over stages, so the
        ''' three may come from different stages.
        ''' </summary>
        Public Sub UpdateLateralCriticalDcomb()
            'Geometry elemenst for combined presentation: (Did not work out: Elliptical + Eigen directions didi not work out): 
            'Scinario ---->  POINT by point is done separately (magnitudes and sign (from all results will be considered)
            'the same thing applies for moments (convert in resultant moments)
            LateralCritical_COMB.DX = Math.Sqrt(Me.StressPoints(0).PYpileRES(0).DX ^ 2 + Me.StressPoints(0).PYpileRES(0).DY ^ 2)
            LateralCritical_COMB.Fx = Math.Sqrt(StressPoints(0).PYpileRES(0).VBOT_YY ^ 2 + StressPoints(0).PYpileRES(0).VBOT_XX ^ 2)
            LateralCritical_COMB.M = ReturnMaxLatMomentComb(0)

            If Me.IsActive.GetUpperBound(0) > 0 Then

                For iST = 1 To Me.IsActive.GetUpperBound(0)
                    LateralCritical_COMB.DX = Math.Max(LateralCritical_COMB.DX, Math.Sqrt(Me.StressPoints(iST).PYpileRES(0).DX ^ 2 + Me.StressPoints(iST).PYpileRES(0).DY ^ 2))
                    LateralCritical_COMB.Fx = Math.Max(LateralCritical_COMB.Fx, Math.Sqrt(StressPoints(iST).PYpileRES(0).VBOT_YY ^ 2 + StressPoints(iST).PYpileRES(0).VBOT_XX ^ 2))
                    LateralCritical_COMB.M = Math.Max(LateralCritical_COMB.M, ReturnMaxLatMomentComb(iST))
                Next
            End If

        End Sub

        ''' <summary>
        ''' Splits a push-over curve into moment, force and deflection arrays of equal length. With
        ''' OptForceABS all values are made positive, so curves pushed in the negative direction can
        ''' still be searched by Find_VALatX. LatR.PY must not be Nothing.
        ''' </summary>
        Public Sub PassPushOverResultsToArrays(ByRef LatR As LateralPileStagePYresults,
                                              ByRef Mtemp() As Double,
                                              ByRef Ftemp() As Double, ByRef DXtemp() As Double,
                                              ByVal OptForceABS As Boolean)
            Dim myU As Integer = LatR.PY.GetUpperBound(0)
            ReDim Mtemp(0 To myU)
            ReDim Ftemp(0 To myU)
            ReDim DXtemp(0 To myU)
            '
            Dim i As Integer
            If OptForceABS = True Then
                For i = 0 To myU
                    Mtemp(i) = Math.Abs(LatR.PY(i).M)
                    DXtemp(i) = Math.Abs(LatR.PY(i).DX)
                    Ftemp(i) = Math.Abs(LatR.PY(i).Fx)
                Next
            Else
                For i = 0 To myU
                    Mtemp(i) = LatR.PY(i).M
                    DXtemp(i) = LatR.PY(i).DX
                    Ftemp(i) = LatR.PY(i).Fx
                Next
            End If

        End Sub

        ''' <summary>
        ''' Stage table of ultimate and design geotechnical capacity with their settlements, read
        ''' from pile iH's settlement-criteria results. If no stage has a positive PallGEO, S stays
        ''' Nothing. Rows run to Nstages, so PYcriteria must hold at least Nstages + 1 entries.
        ''' </summary>
        Public Sub GenerateSummaryPYresponse(ByRef S(,) As String, ByRef Supports As List(Of MOD_PileClass.Pile),
                                             ByRef iH As Integer, ByRef Nstages As Integer)
            S = Nothing
            Dim myU As Integer = Nstages
            Dim OptResults As Boolean
            Dim myCapMax As Double = -1
            If Supports(iH).MyRes.PYcriteria IsNot Nothing Then
                For iST = 0 To Supports(iH).MyRes.PYcriteria.GetUpperBound(0)
                    If Supports(iH).MyRes.PYcriteria(iST).PallGEO > 0 Then
                        OptResults = True
                        Exit For
                    End If
                Next
            End If
            If OptResults = False Then Exit Sub
            ReDim S(0 To 4, 0 To myU + 2)
            S(0, 0) = "Stage"
            S(0, 1) = "Name"

            S(1, 0) = "Ult. capacity"
            S(1, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(2, 0) = "Settlement @ult. cap."
            S(2, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

            S(3, 0) = "Design capacity"
            S(3, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(4, 0) = "Settlement @des. cap."
            S(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

            Dim k As Integer
            Dim i As Integer
            For i = 0 To myU
                k = i + 2
                S(0, k) = "Stage " & i
                ' A stage with no positive ultimate capacity prints N/A in every value column,
                ' which avoids reporting zero settlements as real results.
                If Supports(iH).MyRes.PYcriteria(i).PultGEO > 0 Then
                    S(1, k) = Math.Round(Supports(iH).MyRes.PYcriteria(i).PultGEO, Project3D.GeneralInfo.RoundF)
                    S(2, k) = Math.Round(Supports(iH).MyRes.PYcriteria(i).yUltGEO, Project3D.GeneralInfo.RoundDX)
                    S(3, k) = Math.Round(Supports(iH).MyRes.PYcriteria(i).PallGEO, Project3D.GeneralInfo.RoundF)
                    S(4, k) = Math.Round(Supports(iH).MyRes.PYcriteria(i).yALLGEO, Project3D.GeneralInfo.RoundDX)
                Else
                    For j = 1 To S.GetUpperBound(0)
                        S(j, k) = "N/A"
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Lists the points of one load-settlement curve. The title and unit rows are always
        ''' written, even when the curve has no loads.
        ''' </summary>
        Public Sub GenerateSummaryPYdata(ByRef S(,) As String, ByRef PY As PYresponse)

            Dim myU As Integer
            If PY.P Is Nothing Then
                myU = -1
            Else
                myU = PY.P.GetUpperBound(0)
            End If

            ReDim S(0 To 2, 0 To myU + 2)
            '
            S(0, 0) = "Point"
            S(0, 1) = " "
            S(1, 0) = "Load P"
            S(1, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            S(2, 0) = "Settlement y"
            S(2, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
            If myU < 0 Then Exit Sub
            Dim mycount As Integer
            For i = 0 To myU
                mycount = i + 2
                S(0, mycount) = i
                S(1, mycount) = Math.Round(PY.P(i), Project3D.GeneralInfo.RoundF)
                S(2, mycount) = Math.Round(PY.y(i), Project3D.GeneralInfo.RoundDX)
            Next
        End Sub
        ''' <summary>
        ''' Builds a stage table with one group of columns per active settlement criterion: four
        ''' (Pult, Yult, Pdes, Ydes) when it has an ultimate definition, otherwise one. Example: two
        ''' active criteria, one of them ultimate, give 5 value columns plus the stage-name column,
        ''' so indexes 0..5.
        ''' </summary>
        Public Sub GenerateSummaryTablePYcriteria(ByRef S(,) As String,
                                                 ByRef PS() As MOD_PileAcceptanceCriteria.PileSettlementAcceptance,
                                                 ByRef DS As MOD_DesignSectionClass.DesignSection)
            S = Nothing
            If PS Is Nothing Then Exit Sub
            Dim myU As Integer = PS.GetUpperBound(0)
            Dim myUSTAGES As Integer
            Dim myCOL As Integer = 0
            Dim k As Integer
            ' The first pass only counts columns, so the array can be allocated before titles are
            ' placed. The second pass repeats the same order, so columns line up.
            For i = 0 To myU
                If PS(i).IsActive = True Then
                    If PS(i).IsUltimateCriterion = True Then
                        myCOL = myCOL + 4
                    Else
                        myCOL = myCOL + 1
                    End If
                End If
            Next
            myUSTAGES = Me.PYcriteria.GetUpperBound(0)
            ReDim Preserve S(0 To myCOL, 0 To myUSTAGES + 2)
            S(0, 0) = "Stage"
            S(0, 1) = "Name"
            myCOL = 0
            For i = 0 To myU
                If PS(i).IsActive = True Then
                    If PS(i).IsUltimateCriterion = True Then
                        myCOL = myCOL + 1
                        S(myCOL, 0) = PS(i).Name
                        S(myCOL, 1) = "Pult (" & DS.ProjectInfo.UnitF & ")"

                        myCOL = myCOL + 1
                        S(myCOL, 0) = PS(i).Name
                        S(myCOL, 1) = "Yult (" & DS.ProjectInfo.UnitD & ")"

                        myCOL = myCOL + 1
                        S(myCOL, 0) = PS(i).Name
                        S(myCOL, 1) = "Pdes (" & DS.ProjectInfo.UnitF & ")"

                        myCOL = myCOL + 1
                        S(myCOL, 0) = PS(i).Name
                        S(myCOL, 1) = "Ydes (" & DS.ProjectInfo.UnitD & ")"

                    Else
                        myCOL = myCOL + 1
                        S(myCOL, 0) = PS(i).Name
                        S(myCOL, 1) = "P method"
                    End If
                End If
            Next
            ' Criterion j's values come from index j of the stage's PYcriteria arrays, which
            ' Redim_ResultsNstages sized to the criteria list. Criteria without an ultimate
            ' definition show N/A.
            For i = 0 To myUSTAGES
                k = i + 2
                S(0, k) = DS.Stages(i).Name
                myCOL = 0
                For j = 0 To myU
                    If PS(j).IsActive = True Then
                        If PS(j).IsUltimateCriterion = True Then
                            myCOL = myCOL + 1
                            S(myCOL, k) = Math.Round(PYcriteria(i).Pult(j), DS.ProjectInfo.RoundF)
                            myCOL = myCOL + 1
                            S(myCOL, k) = Math.Round(PYcriteria(i).yUlt(j), DS.ProjectInfo.RoundDX)
                            myCOL = myCOL + 1
                            S(myCOL, k) = Math.Round(PYcriteria(i).Pall(j), DS.ProjectInfo.RoundF)
                            myCOL = myCOL + 1
                            S(myCOL, k) = Math.Round(PYcriteria(i).yAll(j), DS.ProjectInfo.RoundDX)
                        Else
                            myCOL = myCOL + 1
                            S(myCOL, k) = "N/A"
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Fills the combined fields of every node as vector magnitudes of the x and y parts:
        ''' deflection, top and bottom moment and shear, and lateral reaction. It must run after
        ''' both directions are stored, and again after they change.
        ''' </summary>
        Public Sub SetCombinedStressPointResults()
            If Me.StressPoints Is Nothing Then Exit Sub
            For i = 0 To Me.StressPoints.GetUpperBound(0)
                If Me.StressPoints(i).PYpileRES IsNot Nothing Then

                    For J = 0 To Me.StressPoints(i).PYpileRES.GetUpperBound(0)
                        Me.StressPoints(i).PYpileRES(J).DxMax = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).DX ^ 2 +
                                                            Me.StressPoints(i).PYpileRES(J).DY ^ 2)
                        Me.StressPoints(i).PYpileRES(J).MBOT_COMB = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).MBOT_XX ^ 2 +
                                                            Me.StressPoints(i).PYpileRES(J).MBOT_YY ^ 2)
                        Me.StressPoints(i).PYpileRES(J).MTOP_COMB = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).MTOP_XX ^ 2 +
                                                            Me.StressPoints(i).PYpileRES(J).MTOP_YY ^ 2)
                        '
                        '
                        Me.StressPoints(i).PYpileRES(J).VTOP_COMB = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).VTOP_XX ^ 2 +
                                                            Me.StressPoints(i).PYpileRES(J).VTOP_YY ^ 2)
                        Me.StressPoints(i).PYpileRES(J).VBOT_COMB = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).VBOT_XX ^ 2 +
                                                            Me.StressPoints(i).PYpileRES(J).VBOT_YY ^ 2)
                        '
                        Me.StressPoints(i).PYpileRES(J).HReaction_COMB = Math.Sqrt(Me.StressPoints(i).PYpileRES(J).HReaction_XX ^ 2 +
                                                           Me.StressPoints(i).PYpileRES(J).HReaction_YY ^ 2)

                    Next

                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the node just above the first node with positive effective vertical stress,
        ''' clamped to 0. Example: SVeff = {0, 0, 0, 5} gives 2. With no positive stress it returns
        ''' 0.
        ''' </summary>
        Public Function FindPointIndexAtGround(ByRef MyN As Integer) As Integer
            Dim myAnsw As Integer = 0
            For i = 0 To Me.StressPoints(MyN).SVeff.GetUpperBound(0)
                If Me.StressPoints(MyN).SVeff(i) > 0 Then
                    myAnsw = Math.Max(i - 1, 0)
                    Return myAnsw
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Resets the envelope fields and recomputes them over every stage from node results.
        ''' STRmax is only raised here, never lowered, and Rmax and Rmin come from the per-stage
        ''' axial loads.
        ''' </summary>
        Public Sub SetMaxMinValuesFromAllStages()
            Vxmax = 0
            Vymax = 0
            VxyMAX = 0
            Mxmax = 0
            Mymax = 0
            McombMax = 0

            Dxmax = 0
            Dymax = 0
            DxyMAX = 0
            DzMax = 0
            DzMin = 0

            ' Array_FindMax over StressCheck is combined with the existing STRmax, so a value set
            ' by DetermineCriticalLoadsAndStages is kept if it is larger.
            STRmax = Math.Max(STRmax, Array_FindMax(Me.StressCheck))
            Rmax = Mod_Math.Array_FindMax(Me.Fx)
            Rmin = Mod_Math.Array_FindMin(Me.FxTension)

            'globall max----
            McombMax = GetMaxAbsMomentComb()
            Mxmax = GetMaxAbsMomentXX()
            Mymax = GetMaxAbsMomentYY()
            Vxmax = GetMaxAbsShearXX()
            Vymax = GetMaxAbsShearYY()
            VxyMAX = GetMaxAbsShearXY()


            DxyMAX = GetMaxAbsDxy()
            Dxmax = GetMaxDx()
            Dymax = GetMaxDy()
            DzMax = GetMaxDz()
            DzMin = GetMinDz()
        End Sub
        ''' <summary>
        ''' Scales stage MyN's axial load, moment, tension and all node forces by mf. Example: mf =
        ''' 1.5 turns Fx = 100 into 150. Deflections are not scaled. Each block swallows its own
        ''' errors, so a missing array skips only that part.
        ''' </summary>
        Public Sub AmplifyResults(ByRef MyN As Integer, ByRef mf As Double)
            Try
                Me.Fx(MyN) *= mf
                Me.M(MyN) *= mf
                Me.FxTension(MyN) *= mf
            Catch ex As Exception

            End Try
            Try
                If StressPoints IsNot Nothing Then AmplifyStressPointResults(StressPoints(MyN), mf)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Applies the factor to every node result of one stage; a stage without node results is
        ''' left unchanged.
        ''' </summary>
        Public Shared Sub AmplifyStressPointResults(ByRef r As StressPoint, ByRef m As Double)
            If r.PYpileRES Is Nothing Then Exit Sub
            Dim mU As Integer = r.PYpileRES.GetUpperBound(0)
            For i = 0 To mU
                AmplifyPYStressResult(r.PYpileRES(i), m)
            Next
        End Sub
        ''' <summary>
        ''' Scales moments, shears and axial forces at both element ends. Deflections, rotations,
        ''' soil reactions, capacities and combined fields keep their values, so
        ''' SetCombinedStressPointResults must run again if the combined values are needed.
        ''' </summary>
        Public Shared Sub AmplifyPYStressResult(ByRef r As PYpileResult, ByRef m As Double)
            r.MTOP_XX *= m
            r.MTOP_YY *= m
            r.MBOT_XX *= m
            r.MBOT_YY *= m
            r.VTOP_XX *= m
            r.VTOP_YY *= m
            r.VBOT_XX *= m
            r.VBOT_YY *= m

            r.Paxial *= m
            r.PaxialBot *= m

        End Sub

    End Class

    ''' <summary>
    ''' Flat record of pile and pile-cap extremes and capacities; nothing in this file reads or
    ''' writes it.
    ''' </summary>
    Public Structure FootingPileSummary
        Public Vxmax As Double
        Public Vymax As Double
        Public Mxmax As Double
        Public Mymax As Double
        Public MxMaxCap As Double
        Public MyMaxCap As Double
        Public Dxmax As Double
        Public Dymax As Double
        Public Dzmax As Double
        Public Dzmin As Double
        Public Pmin As Double
        Public Pmax As Double
        Public Mmax As Double
        Public Vmax As Double
        Public Dmax As Double
        Public MmaxCAP As Double
        Public Cap_MmaxXX As Double
        Public Cap_MmaxYY As Double
        Public Cap_MminXX As Double
        Public Cap_MminYY As Double
        Public Cap_VminXX As Double
        Public Cap_VminYY As Double
        Public Cap_VmaxXX As Double
        Public Cap_VmaxYY As Double
        Public Cap_DxMax As Double
        Public Cap_DxMin As Double
        Public Cap_DyMax As Double
        Public Cap_DyMin As Double
        Public Cap_DzMax As Double
        Public Cap_DzMin As Double
        Public Cap_Dmax As Double
        Public Cap_RGEO_DES As Double
        Public CAP_RGEO_ULT As Double
        Public Cap_RGEO_DES_TENS As Double
        Public Cap_RGEO_ULT_TENS As Double
        Public Cap_RDES_COMP As Double
        Public Cap_RDES_TENS As Double
        Public Cap_RULT_COMP As Double
        Public Cap_RULT_TENS As Double
        Public Freactions As Double
    End Structure

    Public Structure LateralPYmult
        Public D As Double
        Public P As Double
        Public y As Double
    End Structure

    ''' <summary>
    ''' One point of a push-over curve: head deflection DX, the lateral force Fx that produces it,
    ''' and the largest moment M along the pile at that load.
    ''' </summary>
    Public Structure LateralPilePushOverResult
        Public DX As Double
        Public M As Double
        Public Fx As Double
    End Structure

    ''' <summary>
    ''' A stage's push-over curve plus the values the UpdateLateral methods choose to report for
    ''' that stage.
    ''' </summary>
    Public Structure LateralPileStagePYresults
        Public PY() As LateralPilePushOverResult
        Public DXisReported As Boolean
        Public DXreport As Double
        Public Mreport As Double
        Public FXreport As Double
    End Structure

    ''' <summary>
    ''' Per-stage node data held as parallel arrays, where index i of Z, X, SVeff, D_Shaft,
    ''' PYpileRES and the rest describes the same node. Table builders take the node count from SL,
    ''' and RedimStressPoint sizes the arrays with one common bound.
    ''' </summary>
    Public Structure StressPoint
        'for EACH STRESS POINT THESE RESULTS ARE GENERATED HERE
        Public Z() As Double 'elevation
        Public X(), Y() As Double   'X,Y location of each point
        Public SVeff() As Double
        Public SHeff() As Double 'horizontal effective soil layer (lateral pressure from friction angle)
        Public KhLat() As Double 'Kh for certain sand distributions
        Public SVtot() As Double
        Public U() As Double    '
        Public fr() As Double    '
        Public q() As Double    'soil layer that is associated with certain stress point
        ''''''''''''''''''BOND
        Public c() As Double    'cohesion (cohesion layer that is associated with certainly stress point)
        Public tf_shaft() As Double
        'used only for DOWNDRAG in Mod_SpecialPileFormulation
        Public tf_down() As Double
        Public PdownDrag() As Double
        Public dyGlobal() As Double
        '''''''''''''''''''''''''''''
        Public tf_shaftForTorque() As Double
        Public D_Shaft() As Double   'diameter average for the shaft
        'canister
        Public tf_cylinder() As Double
        Public D_Cylinder() As Double
        Public xWidth() As Double 'PRESSURIZED WIDTH
        Public yWidth() As Double 'PRESSURIZED HIIGHT

        Public SL() As MODsoils.Soil   'Soil layer (CYCLIC data, TRANSFERRED here)
        Public OCR() As Double   'OCR 

        ' PY results for each soil node
        Public PYpileRES() As PYpileResult
        Public PYpileRESDyn As List(Of PYpileResult())
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' specificallly for Tension pile in SAND (moment/shear)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public AxialSpring() As PYresponse
        Public AxialSpringTension() As PYresponse
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' moving at different PY criteria
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public PYpileSTR As List(Of PYresponse)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' add all soils!!!!
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public MySurfaceAng() As Double ' 5/21/2021
        Public KaLat() As Double 'used for lateral PY
        Public KpLat() As Double 'used for lateral PY
        'Clay STR values for N60 N60 and Sufarce ang
        Public N60() As Double 'used for lateral PY
        Public N60_NotDepthCorrected() As Double
        Public Nspt() As Double

        'auditability
        Public MyXML() As MOD_XmlResults.MyXML_Result
        'collects the value of volume
        Public Vpile() As Double
        Public Omega() As Double
        Public NHsectionID() As Integer
        Public percentageL() As Double
        Public Lid() As Integer
        Public PER() As Double
        '''''''''''''''''''''''''''''
        '  Dynamic results
        ''''''''''''''''''''''''''''''
        'dynamic piles for ERC analysis
        Public HasExternalCasing() As Boolean
        Public PYpileRES3D() As PYpileResult
        Public Vxmax As Double
        Public Vymax As Double
        Public Mxmax As Double
        Public Mymax As Double

        Public Dxmax As Double
        Public Dymax As Double
        Public DzMax As Double
        Public DzMin As Double
        Public X3D() As Double
        Public Y3D() As Double
        Public Z3D() As Double
        Public dz_soil() As Double
        Public uWaveX() As Double
        Public uWaveY() As Double
        Public uFlowX() As Double
        Public uFlowY() As Double
        Public FRADIAL() As PYresponse
    End Structure
    ''' <summary>
    ''' Load-settlement curve with loads P and settlements y paired by index. The lookup methods
    ''' treat y as the increasing axis, and CopyPYresponseAndMultY replaces an all-zero P with a
    ''' minimal two-point curve.
    ''' </summary>
    Public Structure PYresponse
        Public P() As Double
        Public y() As Double
        Public POS As Double
        Public Name As String

    End Structure

    ''' <summary>
    ''' Per-stage settlement-criteria results. The arrays are indexed by criterion and sized in
    ''' Redim_ResultsNstages, while the GEO scalars are the single values GenerateSummaryPYresponse
    ''' prints.
    ''' </summary>
    Public Structure PYresponseList
        Public PY() As PYresponse
        Public HasPult() As Boolean
        Public Pult() As Double
        Public yUlt() As Double
        Public Pall() As Double
        Public yAll() As Double

        Public PallGEO As Double
        Public yALLGEO As Double
        Public PultGEO As Double
        Public yUltGEO As Double
    End Structure


    ''' <summary>
    ''' Per-node lateral and axial results for one element. The COMB fields are filled by
    ''' SetCombinedStressPointResults, AmplifyPYStressResult scales only the moment, shear and axial
    ''' fields, and the capacity fields feed GetMcapAtDepth and GetVcapAtDepth.
    ''' </summary>
    Public Structure PYpileResult
        '-----------------------------------------------------------------------------
        'sign structure:
        ' +X IS POINTING RIGHT (on left side of X,Y,Z so it is left-handed system)
        ' +M will produce negative change in X direction (anticlock wise rotation)
        ' when changing from X to Y (rotation from X to Y) around Z 
        ' +Y is pointing AWAY from the page
        ' +Z is pointing UPWARD
        '            
        '-----------------------------------------------------------------------------
        ' ALL ARRAYS SHOULD BE FILLED SIMULTANEOS TO HAVE X,Y,Z information
        '     X from "StressPoint".X
        '     Y from "StressPoint".Y
        '     Z from "StressPoint".Z
        'IMPORTANT NOTE:
        'elements are numbered from TOP to the BOTTOM
        'so:
        'SHEAR TOP=V[i]
        'SHEAR BOTTOM=V[i+1]
        'MOMENT TOP = M[i]
        ' MOMENT BOTTOM = M[i+1]

        '-----------------------------------------------------------------------------
        ' Qxx[1] in X-direction for EACH node-elevation
        ' Qxx[2] in Y-direction for EACH node-elevation
        'NOTE/// NOT IMPLEMENTED YET
        ' Hxx --> here is the REACTION vectors for each node (given in soil model node)
        ' just for STATICAL EQUILIBRIUM CONTROL
        ' FOR EACH node-elevation
        'Hx[i] in X-direction for EACH node-elevation
        'Hy[i] in Y-direction for EACH node-elevation
        'Reports from PY analysis software:

        '------------------------------------------
        'Bending moment on TOP of each element (if 3D then BOTH local XX, and YY directions are implemented
        ' Mtop_xx[] is the array for bending moment on the top of each element in XX direction
        Public MTOP_XX As Double
        '
        Public MBOT_XX As Double
        '------------------------------------------
        ' Vtop_xx[] is the array for shear FORCE on the top of each element in XX direction
        Public VTOP_XX As Double
        '
        Public VBOT_XX As Double
        '------------------------------------------
        ' Mtop_YY[] is the array for bending moment on the top of each element in YY direction
        Public MTOP_YY As Double
        '
        Public MBOT_YY As Double
        '------------------------------------------
        ' Vtop_YY[] is the array for shear FORCE on the top of each element in XX direction
        Public VTOP_YY As Double
        '
        Public VBOT_YY As Double
        '------------------------------------------
        'global vector values (without defection)--> used for COMBINE stress result
        Public MTOP_XX_global As Double
        '
        Public MBOT_XX_global As Double
        '------------------------------------------
        ' Vtop_xx[] is the array for shear FORCE on the top of each element in XX direction
        Public VTOP_XX_global As Double
        '
        Public VBOT_XX_global As Double
        '------------------------------------------
        ' Mtop_YY[] is the array for bending moment on the top of each element in YY direction
        Public MTOP_YY_global As Double
        '
        Public MBOT_YY_global As Double
        '------------------------------------------
        ' Vtop_YY[] is the array for shear FORCE on the top of each element in XX direction
        Public VTOP_YY_global As Double
        '
        Public VBOT_YY_global As Double
        '------------------------------------------
        'these are COMBINED stress results
        Public MTOP_COMB As Double
        '
        Public MBOT_COMB As Double
        '------------------------------------------
        ' Vtop_xx[] is the array for shear FORCE on the top of each element in XX direction
        Public VTOP_COMB As Double
        '
        Public VBOT_COMB As Double
        '------------------------------------------
        'Lateral displacement dx for each element
        ' Dx[] is the displacement array in X direction
        Public DX As Double
        'Lateral displacement in Y direction
        ' DY[] is the displacement array in Y direction
        Public DY As Double
        'Axial displacement Z (vertical displacemnt) in Z direction
        ' DZ[] is the displacement array in X direction
        Public DZ As Double
        '-----------------
        'absolute (SURFACE) max deflection for each node 
        Public DxMax As Double
        '-----------------
        'absolute (SURFACE) max deflection for each node 
        Public DxEigen() As Double
        '-----------------
        Public DyEigen() As Double
        '-----------------
        Public DzEigen() As Double
        'Rotation angle for each node
        ' RX,RY,RZ is array for rotation in XX, YY, ZZ direction
        Public RX As Double
        Public RY As Double
        Public RZ As Double

        'REACTIONS for each soil node
        'soil reactions are given so that it makes the structural stability (static equilibrium)
        'soil reactions could be used for soil liquefaction (how much soil remained in the local area)
        'approach to P-DELTA analysis
        '------------------------------------------
        'Reaction ALONG X axis (vertical to pile) for each soil model node
        Public HReaction_XX As Double
        Public HReaction_YY As Double
        'global vector values (without defection)--> used for COMBINE stress result
        Public HReaction_XX_global As Double
        Public HReaction_YY_global As Double
        '
        Public HReaction_COMB As Double

        '------------------------------------------
        'Reaction AXIAL (in z direction) for each soil model node
        Public FReaction_XX As Double
        Public FReaction_YY As Double

        '------------------------------------------
        '1 for SIMPLE (just one direction) and 2 for TREE DIMENSIONAL
        Public SECTION_TYPE As Integer '

        'CAPACITY Pile results
        ''''''''''''''''''''''''''''''''''''''
        'approximately --> P.deep will calculate probable PILE strength (axila) in AXIAL direction)
        Public Paxial As Double
        '######################
        'PaxialBot is used only in SHAFT+CYLINDER PILE MODEL
        Public PaxialBot As Double
        ''''''''''''''''''''''''''''''''''''''
        '------------------------------------------
        'moment capacity at each node (sectional capacity)
        Public McapXX As Double '
        Public McapYY As Double '
        'vertical capacity at each node (shear capacity)
        Public VcapTOP As Double '
        '
        Public VcapBOT As Double '

        Public VcapTOPYY As Double '
        '
        Public VcapBOTYY As Double '
        'these are average values
        Public VcapXX As Double
        Public VcapYY As Double
        '------------------------------------------
        'stress results are given as stress/capacities ratios for each element
        Public Pcap As Double
        Public StressCheck As Double
        Public StressCheckP As Double
        Public StressCheckM As Double
        Public StressCheckV As Double

        ' Software reports (not important for 3D piles)
        '------------------------------------------
        'LAST CALCULATED EI
        Public EI As Double 'FROM PY (not important for 3D piles)
        '------------------------------------------
        'slope rotation for each ELEMNT in untinits used [rad]
        Public THETA As Double 'FROM PY (not important for 3D piles)
        Public Fradial As Double 'FROM PY (not important for 3D piles)
        Public FradialCAP As Double 'FROM PY (not important for 3D piles)
    End Structure
End Module
End Namespace
