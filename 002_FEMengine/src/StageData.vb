' Defines the per-stage input of the FE engine. FemStage gathers the loads, restraints, activation
' changes, material and strength changes, flow, consolidation and dynamic entries of one stage in
' public lists, plus the tolerances and integer codes that select the solution algorithm and
' substepping. Its constructors fill only the solver settings, while the lists start empty and are
' filled field by field afterwards. The small classes after it each store one stage entry, such as
' a material swap, a partial deactivation, a nodal restraint, a strength change or an imposed
' stress state.
Imports FEMhydro

''' <summary>
''' a new class for the definition of a stage
''' </summary>
Public Class FemStage
    Public DeactivateNodes As New List(Of Integer)
    Public DeactivateElements As New List(Of Integer)
    Public restrainNodes As New List(Of StageRestrain)
    Public imposedDisplacements As New List(Of ImposedDisplacement)
    Public PartialDeactivateElements As New List(Of StagePartialDeactivation)
    Public PrestressedEles As New List(Of Integer)
    Public PrestressedValues As New List(Of Double)
    Public ElementTractionForces As New List(Of TriangleTraction)
    Public BodyForceEx As New List(Of BodyForceEX)
    Public BodyForceExIntersect As New List(Of BodyForceEXint)
    Public BodyForceEx3D As New List(Of BodyForceEX3D)
    Public PointLoads As New List(Of NodeLoad)
    Public trapezoidLoads As New List(Of trapezoidload)
    Public equalDofs As New List(Of equalDof)
    Public undrainedStatus As New List(Of Integer)
    Public ChangedStrength As New List(Of StageStrength)
    Public ChangedStrengthElement As New List(Of StageStrength)
    Public ChangeElementMaterial As New List(Of StageChangeMat)
    Public changeStiffness As New List(Of changeStiffness)
    Public HSelementsAproxGF As New List(Of Integer)
    Public contractions As New List(Of Contraction)
    Public ImposedStressStates As New List(Of StressState)
    Public ImposedStressStates3D As New List(Of StressState3D)


    Public StageTolerance As Double
    Public substepTolerance As Double
    Public substepDist As Double

    ''' <summary>
    ''' Holds one of the Algorithm_ codes below; those codes are ordinary instance fields, not
    ''' constants, unlike the analysis type codes.
    ''' </summary>
    Public Algorithm As Integer
    Public Algorithm_Newton As Integer = 0
    Public Algorithm_Modified As Integer = 1
    Public Algorithm_krylov As Integer = 2

    Public substepType As Integer
    Public SubstepType_Constant_Dec As Integer = 0
    Public SubstepType_Adaptive_Langen As Integer = 1

    ''' <summary>
    ''' Starts True, but all three constructors overwrite it, the first two with False.
    ''' </summary>
    Public combineAlgos As Boolean = True

    ''' <summary>
    ''' Compared against the constants Plastic to frequencyDomainDynamic, 0 to 4.
    ''' </summary>
    Public AnalysisType As Integer

    Public Const Plastic As Integer = 0
    Public Const consolidation As Integer = 1
    Public Const dynamic As Integer = 2
    Public Const strengthReduction As Integer = 3
    Public Const frequencyDomainDynamic As Integer = 4

    ''' <summary>
    ''' max_iterations and the des_ limits are set only by the ten-argument constructor and stay 0
    ''' otherwise.
    ''' </summary>
    Public max_iterations As Integer
    Public des_max_it, des_min_it As Integer
    Public over_relax As Double

    'flow properties
    'Deactivate nodes-elements
    Public DeactivateNodesFlow As New List(Of Integer)
    Public DeactivateElementsFlow As New List(Of Integer)
    'imposed heads
    Public imposeHnodesFlow As New List(Of HeadRestrain)
    'imposed Qs
    Public imposeQnodesFlow As New List(Of QRestrain)
    'equalDofs
    Public equalDofsFlow As New List(Of equalDof)

    Public permeabilityBoundaries As New List(Of PermeabilityBoundary)
    Public PressureToStructuralentries As New List(Of pressureToStructural)
    Public NodeToNodePermeabilities As New List(Of NodeToNodePermeability)

    Public ImposedWaterPressures As New List(Of ImposedWaterPressure)

    ''' <summary>
    ''' Takes one of the four flow constants below, 0 to 3.
    ''' </summary>
    Public FlowAnalysisType As Integer
    Public Const DryAnalysis As Integer = 0
    Public Const SteadyStateFlow As Integer = 1
    Public Const SteadyStateFlowUnconfined As Integer = 2
    Public Const ImposedPressureField As Integer = 3


    ''' <summary>
    ''' Each stage gets its own WaterTable instance rather than sharing one.
    ''' </summary>
    Public watertableInit As WaterTable = New WaterTable
    Public SeepageNodes As New List(Of Integer)
    Public ignoreSuction As Boolean = True

    'Consolidation entries
    'Deactivate nodes-elements
    Public DeactivateNodesCons As New List(Of Integer)
    'imposed heads
    Public imposeDPnodesCons As New List(Of excessPressureRestrain)

    ''' <summary>
    ''' dt_cons and nsteps_cons, like dt_dyn and nsteps_dyn, are left at 0 by every constructor and
    ''' must be set directly.
    ''' </summary>
    Public dt_cons As Double
    Public nsteps_cons As Integer

    'dynamic enries
    'Point loads
    Public dt_dyn As Double
    Public nsteps_dyn As Integer

    Public dynamicPointLoads As New List(Of NodeLoadDyna)
    'node masses
    Public NodalMasses As New List(Of NodalMass)

    Public UseSingleFactorization_dyn As Boolean = False

    ''' <summary>
    ''' Uses the stage tolerance for substeps too, a 0.05 substep distance, the Krylov code and
    ''' constant substeps.
    ''' </summary>
    Public Sub New(ByVal StageTolerance As Double)
        Me.StageTolerance = StageTolerance
        Me.substepTolerance = StageTolerance
        substepDist = 0.05
        Me.Algorithm = Algorithm_krylov 'default
        Me.substepType = SubstepType_Constant_Dec
        Me.combineAlgos = False
    End Sub

    ''' <summary>
    ''' Same defaults as the one-argument constructor except the explicit substep tolerance and
    ''' distance.
    ''' </summary>
    Public Sub New(ByVal StageTolerance As Double, ByVal substeptolerance As Double, ByVal substepdist As Double)
        Me.StageTolerance = StageTolerance
        Me.substepTolerance = substeptolerance
        Me.substepDist = substepdist
        Me.Algorithm = Algorithm_krylov 'default
        Me.substepType = SubstepType_Constant_Dec
        Me.combineAlgos = False
    End Sub

    Public Sub New(ByVal StageTolerance As Double, ByVal substeptolerance As Double, ByVal substepdist As Double, ByVal Algorithm As Integer, ByVal combineAlgos As Boolean, ByVal SubstepMethod As Integer, ByVal maxIt As Integer, ByVal DesMin As Integer, ByVal DesMax As Integer, ByVal w_relax As Double)
        Me.StageTolerance = StageTolerance
        Me.substepTolerance = substeptolerance
        Me.substepDist = substepdist
        Me.Algorithm = Algorithm
        Me.substepType = SubstepMethod
        Me.combineAlgos = combineAlgos
        Me.max_iterations = maxIt
        ' For constant substeps (code 0) DesMin and DesMax are ignored: with maxIt = 20,
        ' des_max_it becomes 41 and des_min_it -1; any other method keeps the given limits.
        If substepType = 0 Then
            Me.des_max_it = maxIt * 2 + 1
            Me.des_min_it = -1
        Else
            Me.des_max_it = DesMax
            Me.des_min_it = DesMin
        End If
        Me.over_relax = w_relax
    End Sub

    ''' <summary>
    ''' Linear scan that returns True at the first entry with the same node and dof; dudisp is not
    ''' compared, and an empty list gives False.
    ''' </summary>
    Public Function checkIfExisting_imposeDisp(ByRef imposedisp As ImposedDisplacement) As Boolean
        For i = 0 To imposedDisplacements.Count - 1
            If imposedisp.nodeid = imposedDisplacements(i).nodeid Then
                If imposedisp.ndof = imposedDisplacements(i).ndof Then
                    Return True
                End If
            End If
        Next i
        Return False
    End Function


End Class
''' <summary>
''' Pairs an element id with a material id for ChangeElementMaterial entries.
''' </summary>
Public Class StageChangeMat

    Public EleId As Integer
    Public MatId As Integer
    Public Sub New(ByVal eleid As Integer, ByVal matid As Integer)
        Me.EleId = eleid
        Me.MatId = matid
    End Sub
End Class
''' <summary>
''' Pairs an element id with a deactivationper value, stored as given.
''' </summary>
Public Class StagePartialDeactivation
    Public eleid As Integer
    Public deactivationper As Double
    Public Sub New(ByVal eleid As Integer, ByVal deactivationper As Double)
        Me.eleid = eleid
        Me.deactivationper = deactivationper
    End Sub
End Class
Public Class StageRestrain
    Public Restrains As Boolean()
    Public NodeId As Integer
    ''' <summary>
    ''' The Restrains array is kept by reference, so later edits to the caller's array show up here.
    ''' </summary>
    Public Sub New(ByRef nodeid As Integer, ByRef Restrains As Boolean())
        Me.NodeId = nodeid
        Me.Restrains = Restrains
    End Sub
End Class
Public Class StageStrength
    Public c As Double
    Public phi As Double
    Public psi As Double
    Public MatId As Integer
    Public Eleid As Integer
    ''' <summary>
    ''' Only the constructor that takes an element id sets this True; the other leaves it False.
    ''' </summary>
    Public onlyforEle As Boolean = False

    Public Sub New(ByRef matid As Integer, ByRef c As Double, ByRef phi As Double, ByRef psi As Double)
        Me.MatId = matid
        Me.c = c
        Me.phi = phi
        Me.psi = psi
        Me.Eleid = Eleid
    End Sub

    Public Sub New(ByRef matid As Integer, ByRef c As Double, ByRef phi As Double, ByRef psi As Double, ByVal eleid As Integer)
        Me.MatId = matid
        Me.c = c
        Me.phi = phi
        Me.psi = psi
        Me.Eleid = eleid
        Me.onlyforEle = True
    End Sub
End Class
Public Class StressState
    Public eleid As Integer
    Public Sxx(2) As Double
    Public Syy(2) As Double
    Public Szz(2) As Double
    Public Sxy(2) As Double
    ''' <summary>
    ''' Stays 1.0 when the five-argument constructor is used.
    ''' </summary>
    Public Ko_Konc_Ratio As Double = 1.0

    ''' <summary>
    ''' Parameter order is Sxx, Syy, Sxy, Szz, which differs from the field order and from the
    ''' StressState3D constructor.
    ''' </summary>
    Public Sub New(ByVal eleid As Integer, ByVal Sxx() As Double, ByVal Syy() As Double, ByVal Sxy() As Double, ByVal Szz() As Double, ByVal Ko_ratio As Double)
        Me.eleid = eleid
        ' The passed arrays replace the three-element defaults, so their length and contents come
        ' from the caller and stay shared with it.
        Me.Sxx = Sxx
        Me.Syy = Syy
        Me.Szz = Szz
        Me.Sxy = Sxy
        Me.Ko_Konc_Ratio = Ko_ratio
    End Sub
    Public Sub New(ByVal eleid As Integer, ByVal Sxx() As Double, ByVal Syy() As Double, ByVal Sxy() As Double, ByVal Szz() As Double)
        Me.eleid = eleid
        Me.Sxx = Sxx
        Me.Syy = Syy
        Me.Szz = Szz
        Me.Sxy = Sxy
    End Sub
End Class
Public Class StressState3D
    Public eleid As Integer
    ''' <summary>
    ''' Four-element defaults, replaced by whatever arrays the constructor receives.
    ''' </summary>
    Public Sxx(3) As Double
    Public Syy(3) As Double
    Public Szz(3) As Double
    Public Sxy(3) As Double
    Public Syz(3) As Double
    Public Sxz(3) As Double

    ''' <summary>
    ''' Arguments follow the field order Sxx, Syy, Szz, Sxy, Syz, Sxz, and the arrays are stored,
    ''' not copied.
    ''' </summary>
    Public Sub New(ByVal eleid As Integer, ByVal Sxx() As Double, ByVal Syy() As Double, ByVal Szz() As Double, ByVal Sxy() As Double, ByVal Syz() As Double, ByVal Sxz() As Double)
        Me.eleid = eleid
        Me.Sxx = Sxx
        Me.Syy = Syy
        Me.Szz = Szz
        Me.Sxy = Sxy
        Me.Syz = Syz
        Me.Sxz = Sxz
    End Sub
End Class
