Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' Base for all elements. Every member has a default that contributes nothing (zero, no change, or
''' a placeholder line of output), so a subclass overrides only the behaviour it supports.
''' </summary>
Public Class Element

    ' element properties
    Public id As Integer
    Public elementType As Integer
    Public nodesId As Integer()
    Public NumDofs As Integer
    Public NumNodes As Integer

    ' element state
    Public hasShapeFunctions As Boolean = False
    Public hasBodyForce As Boolean = False
    Public hasFlow As Boolean = False
    Public hasDistributedLoad As Boolean = False
    Public isElementOn As Boolean = True
    Public partialdeactivation As Boolean = False
    Public hasImposeStressState As Boolean = False
    Public hasContraction As Boolean = False  ' created becoause a time consuming do loop for every step
    Public partialdeactivationPer As Double = 0
    Public isElementOnFlow As Boolean = True
    Public IsSoilElement As Boolean = False
    Public OnlyDynamic As Boolean = False
    ' New things for 3d implementation
    Public Is3D As Boolean = False

    'On Location of loads to be distributed
    Public leftLoad(1) As Double
    ''' <summary>
    ''' Each holds two values, indices 0 and 1.
    ''' </summary>
    Public Rightload(1) As Double

    ' types of elements
    Public Const TypeContEle As Integer = 0
    Public Const TypeBeam As Integer = 2
    Public Const TypeTruss2D As Integer = 3
    Public Const Cable2D As Integer = 4
    Public Const TypeInterfaceSpring2D As Integer = 5
    Public Const TypemohrCoulombContact2D As Integer = 6
    Public Const Spring1DOF As Integer = 7
    Public Const typezeroThickness As Integer = 8
    Public Const typezeroThicknessPerm As Integer = 9
    Public Const DynamicBoundary As Integer = 10
    Public undrained As Boolean = False
#Region "Calculation of element matrices and vectors"
    ''' <summary>
    ''' The size is fixed when the object is built, while NumDofs is still 0, so this starts as an
    ''' empty array; setting NumDofs afterwards does not resize it.
    ''' </summary>
    Public IdDofs_M(NumDofs - 1) As Integer
    Public Klocal_M As DenseMatrix

    ' PROCEDURE TO CALCULATE STIFFNESS MATRIX AND RESIDUAL VECTORS
    Overridable Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' it is called at each iteration from model.updateSolution
        ' du: nodal incremental displacements for iteration i
        ' Klocal: return, final stiffness matrix
        ' Fin: return.  residual force matrix = Fext - Fint (vector)
    End Sub
    ''' <summary>
    ''' The default leaves Klocal and Fin unchanged.
    ''' </summary>
    Overridable Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix,
                                                   ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)

    End Sub
    Overridable Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        ' used in small displacement approach only to calculate the residual forces
        ' du: nodal incremental displacements of iteration i
        ' Fin: at iteration 0 is = Fext, at iteration i > 0 is  = Fext - Fint
    End Sub

    ''' <summary>
    ''' By default consolidation uses the same stiffness and residual as the mechanical step, so
    ''' elements without pore pressure need no separate override.
    ''' </summary>
    Overridable Sub calculateStiffnessForceConsol(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub

    ''' <summary>
    ''' Same fallback as calculateStiffnessForceConsol, for the residual-only path.
    ''' </summary>
    Overridable Sub calculateForceConsol(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)

        calculateForce(du, Fin)

    End Sub
    ' PROCEDURES TO CALCULATE MASS, GLOBAL STIFFNESS, DAMPING MATRICES
    Overridable Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        ' output has to be stored in Klocal
        MsgBox("no implementation of calstiffElastic subroutine.")
    End Sub

#End Region
#Region "Get local matrices"
    ' GET LOCAL MATRICES

    ' mass matrix
    Overridable Function getMassMatrix(ByVal i As Integer, ByVal j As Integer) As Double
        ' A zero default means the element adds nothing to the global mass matrix.
        Return 0
    End Function

    ' damping matrix
    Overridable Function getDampingMatrix(ByVal i As Integer, ByVal j As Integer) As Double
        ' A zero default means the element adds nothing to the global damping matrix.
        Return 0
    End Function

    ' update states variables function
    Overridable Sub update()

        ' this function should be more generic for each element type
        ' here the user defined function should be called (if active)
        ' if nonlocal may limit the zones on which searching
    End Sub
    Overridable Sub updateParseStage()
        ' this function should be more generic for each element type
        ' here the user defined function should be called (if active)
        ' if nonlocal may limit the zones on which searching
    End Sub
    Overridable Sub updateRelaxationW(ByVal w As Double)

        ' here the user defined function should be called (if active)
    End Sub

    Overridable Sub updateConsolidation(ByRef pele() As Double)
    End Sub
    Overridable Sub UpdateFi(ByRef Fi() As Double)
    End Sub
    Overridable Sub SubstepCoeffcicient(coef)
    End Sub
    Overridable Sub ImposeStressState(coef As Double)
    End Sub
    Overridable Sub editContraction(tagetdisp As Double)
    End Sub
    ''' <summary>
    ''' Functions declared without As return Object, so this 0 is boxed and converted by the caller.
    ''' </summary>
    Overridable Function getContractionLoad(Fforce As Double)
        Return 0
    End Function
    Overridable Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double)
    End Sub
    Overridable Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)
    End Sub
#End Region
#Region "Loads"

    Overridable Sub clearDistributedLoad()
    End Sub
    Overridable Function getDistributedLoad()
        Return 0
    End Function

    Overridable Sub addDistributedLoad(ByVal p1 As Double, ByVal p2 As Double)
    End Sub
    Overridable Sub addexternalDistributedLoad(ByVal p1 As Double, ByVal p2 As Double)

    End Sub

    Overridable Function getBodyForce()
        Return 0
    End Function
    Overridable Sub editImposedStress(ByRef stressState As StressState)

    End Sub
    Overridable Sub editImposedStress3D(ByRef stressState As StressState3D)

    End Sub
    Overridable Sub editTraction(ByRef traction As TriangleTraction)
    End Sub
    Overridable Sub editExternalBodyForces(ByVal bx As Double, ByVal by As Double)

    End Sub
    Overridable Sub editExternalBodyForces3D(ByVal bx As Double, ByVal by As Double, ByRef bz As Double)
    End Sub
    Overridable Sub editExternalBodyForcesintersected(ByVal bxTrian As Double, ByVal byTrian As Double, ByVal Bxtrap As Double, ByVal Bytrap As Double, ByVal R1 As Double, ByVal R2 As Double, ByVal R3 As Double)
    End Sub
    Overridable Sub clearBodyForcesandTractions()
    End Sub
#End Region
#Region "Get results"
    Overridable Sub getStress(outputfile, i)
        ' Writes a 1-based index (i + 1) so output rows still line up when an element has no
        ' stress data. outputfile is late bound and only needs a WriteLine method.
        outputfile.WriteLine((i + 1) & " No Stress")
    End Sub
    Overridable Sub getStressStrainState(outputfile, i)
        outputfile.WriteLine((i + 1) & " No Stress")
    End Sub
    Overridable Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        ' Get arrays of stress , strain and elastic strain
        Dim line() As String
        ' Reads exactly one line per element, even though the values are not kept, so the reader
        ' stays aligned with the next element's record. At end of stream ReadLine returns Nothing
        ' and Split throws.
        line = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

    End Sub

    Overridable Sub GetspecificQ(ByRef Hg() As Double, outputfile As System.IO.StreamWriter, ByVal i As Integer)
        outputfile.WriteLine((i + 1) & " No discharge")

    End Sub

    ''' <summary>
    ''' A zero default means the element adds no force at any node or dof.
    ''' </summary>
    Overridable Function returnForceContributiontoDOF(nodeid As Integer, dofid As Integer) As Double
        Return 0
    End Function
    ''' <summary>
    ''' These result queries return message text instead of a value, so callers get a String from
    ''' any element that does not override them.
    ''' </summary>
    Overridable Function isyielded()
        Return "element does not support yield."
    End Function

    Overridable Function StateLocation()
        Return "element does not State."
    End Function
    Overridable Function lodeAngle()
        Return "element does not support lode Angle."
    End Function
    Overridable Function failureRatio()
        Return "element does not support Failure Ratio."
    End Function
    Overridable Function getQflow(i As Integer)
        Return 0
    End Function
    Overridable Function getCflow(i As Integer, j As Integer)
        Return 0
    End Function
    ''' <summary>
    ''' Without an override no relative permeability is applied, and the plain flow term is
    ''' returned.
    ''' </summary>
    Overridable Function getCflowKrel(i As Integer, j As Integer)
        Return getCflow(i, j)
    End Function
    Overridable Sub updateKrel(Hpsteadystate As List(Of Double))
    End Sub
    Overridable Sub getKrel(ByRef outputfile As IO.StreamWriter, ByRef i As Integer)

        outputfile.WriteLine((i + 1) & " No Krel")

    End Sub
    Overridable Function getSflow(i As Integer, j As Integer)
        Return 0
    End Function
    Overridable Sub getQo(ByRef qlocal() As Double, ByRef zero As List(Of Integer))

    End Sub
    Overridable Function getLcons(i As Integer, j As Integer)
        Return 0
    End Function

#End Region
#Region "Add things during the analysis"

    Overridable Sub changeHasPartialBodyforce(bo As Boolean)
    End Sub
    Overridable Sub changeMaterialLaw(ByRef material)

    End Sub
    Overridable Sub getMinMaxStress(ByRef S() As Double)
    End Sub
    Overridable Sub changeInstalationStage(bo As Boolean)

    End Sub
    Overridable Sub changeprestressedForce(val As Double)
    End Sub
    Overridable Sub ModifyStrength(j As Integer, c As Double, phi As Double, psi As Double)
    End Sub
    Overridable Sub ModifyStrengthOnlyVals(j As Integer, c As Double, phi As Double, psi As Double)

    End Sub
    Overridable Function getMATid() As Integer
        Return 0
    End Function
    Overridable Sub addPsteady(ByRef psteady As List(Of Double))

    End Sub ' used for flow element for consolidation analysis. May need more generally for next steady state value
    Overridable Sub addImposedPressure(ByRef pimp() As Double)
    End Sub
    Overridable Sub changeMaterialsStrength(ByRef FS As Double)
    End Sub
    Overridable Sub changeStiffness(ByVal StiffnessValue As Double)
    End Sub
#End Region
    Overridable Sub drawPolyDiagn(ByVal mybuffer As BufferedGraphics, ByRef brush As Brush, ByVal midwidth As Integer, ByVal midheight As Integer, ByVal scale As Double, ByVal xc As Double, ByVal yc As Double)


    End Sub
End Class
