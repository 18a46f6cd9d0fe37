Imports System.Math
Imports System.Windows.Forms
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Result
Imports DEEPEX2014.MOD_FileClass
Imports GeometryLibNet.GeometryLibNet
Imports System.Xml
Imports Itenso.Geometry
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_OPENTK
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MODwater

    ''' <summary>
    ''' Each field has a matching element in WriteToXML and a case in ReadFromXML. A new field needs
    ''' both, and it also needs CopyMethods if it should be copied.
    ''' </summary>
    Public Class GroundWaterStageData

        Public Z As Double
        Public Type As Integer
        Public Zexc As Double
        Public Dexc As Double
        Public Mode As Integer
        Public UseLining As Boolean
        Public UpdatePressures As Boolean

        Public CustomSurface As New SurfaceLine(" ")
        Public UseCustomSurface As Boolean
        Public ConstantHead As Boolean

        Public UsePorePressureLines As Boolean
        Public IsTidal As Boolean

        Public WavesAreFloodLoads As Boolean = False
        Public WaterFlowAreFloodLoads As Boolean = True

        Public FlowBoundaryLeft As Integer = 0 'FLOW BOUNDARY: 0 = Auto, 1 = Closed, 2 = Open, 3 = Discharge
        Public FlowBoundaryBottom As Integer = 0 'BOTTOM BOUNDARY: 0 = Same as left, 1 = Closed, 3 = Discharge
        Public FlowBoundaryRight As Integer = 0 'RIGHT BOUNDARY: 0 = Same as bottom, 1 = Closed, 2 = Open, 3 = Discharge

        Public Const FlowBoundary_AUTO = 0
        Public Const FlowBoundary_CLOSED = 1
        Public Const FlowBoundary_OPEN = 2

        ' --- Transient Flow Parameters ---
        Public TransientDuration As Double = 1.0 ' Total simulation time (days)
        Public InitialTimeStep As Double = 0.1 ' Initial time step for adaptive algorithm (days)
        Public MaxTimeStep As Double = 1.0 ' Maximum allowed time step (days)
        Public MinTimeStep As Double = 0.001 ' Minimum time step before simulation stops (days)
        Public UseAdaptiveTimeStep As Boolean = True ' Use adaptive time stepping
        Public SaveIntermediateSteps As Boolean = False ' Save all time steps or just final
        Public TransientInitializeMode As Integer = 0 ' 0=steady-state init, 1=ZERO init, 2=GAUSS point init, 3=MODEL point init
        Public MaxIterationsPerTimeStep As Integer = 20 ' Maximum Picard iterations per time step
        Public ConvergenceTolerance As Double = 0.01 ' Relative convergence tolerance
        Public SolverType As Integer = 0 ' 0=Gauss-Seidel, 1=SOR, 2=GMRES
        Public DefaultSpecificStorage As Double = 0.0001 ' Default specific storage (1/m)
        Public DefaultPorosity As Double = 0.3 ' Default porosity
        Public TransientSurfaceIsCalculated As Boolean = False ' Flag if TransientSurface is used
        Public TransientSurface As New SurfaceLine(" ") ' Surface for time-varying ground surface

        ''' <summary>
        ''' W receives the elevations and, optionally, the method settings and the custom surface.
        ''' Neither path copies Type, ConstantHead, SaveIntermediateSteps, TransientSurface or
        ''' TransientSurfaceIsCalculated, so W keeps its own values for these.
        ''' </summary>
        Public Sub CopyTo(ByRef W As GroundWaterStageData, Optional OptCopyMethods As Boolean = True, Optional OptCopyCustomSurface As Boolean = True)
            W.Z = Z
            W.Zexc = Zexc
            W.Dexc = Dexc

            If OptCopyMethods = True Then
                CopyMethods(W)
            End If

            If OptCopyCustomSurface = True Then
                ' When this stage has no CustomSurface, W's surface is left unchanged.
                If CustomSurface IsNot Nothing Then CustomSurface.Copy(CustomSurface, W.CustomSurface)
            End If
        End Sub

        Public Sub CopyMethods(ByRef W As GroundWaterStageData)

            W.Mode = Me.Mode
            W.UseLining = UseLining
            W.UpdatePressures = UpdatePressures
            W.UseCustomSurface = UseCustomSurface
            W.UsePorePressureLines = UsePorePressureLines
            W.IsTidal = IsTidal
            W.WavesAreFloodLoads = WavesAreFloodLoads
            W.WaterFlowAreFloodLoads = WaterFlowAreFloodLoads
            W.FlowBoundaryBottom = FlowBoundaryBottom
            W.FlowBoundaryLeft = FlowBoundaryLeft
            W.FlowBoundaryRight = FlowBoundaryRight
            W.TransientDuration = TransientDuration
            W.MaxTimeStep = MaxTimeStep
            W.MinTimeStep = MinTimeStep
            W.InitialTimeStep = InitialTimeStep
            W.UseAdaptiveTimeStep = UseAdaptiveTimeStep
            W.MaxIterationsPerTimeStep = MaxIterationsPerTimeStep
            W.ConvergenceTolerance = ConvergenceTolerance
            W.SolverType = SolverType
            W.DefaultSpecificStorage = DefaultSpecificStorage
            W.DefaultPorosity = DefaultPorosity
            W.TransientInitializeMode = TransientInitializeMode
        End Sub

        ''' <summary>
        ''' Numbers and Booleans are turned into text with the current culture. A file therefore
        ''' reads back correctly only under a culture that parses the same decimal separator.
        ''' SaveIntermediateSteps, TransientSurface and TransientSurfaceIsCalculated are not
        ''' written, so on load they keep whatever value the reading object already has.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Z", Z)
            w.WriteElementString("Type", Type)
            w.WriteElementString("Zexc", Zexc)
            w.WriteElementString("Dexc", Dexc)

            w.WriteElementString("Mode", Mode)
            w.WriteElementString("UseLining", UseLining)
            w.WriteElementString("UpdatePressures", UpdatePressures)
            If CustomSurface IsNot Nothing Then
                CustomSurface.WriteToXML(w, "user", "CustomSurface")
            End If
            w.WriteElementString("UseCustomSurface", UseCustomSurface)
            w.WriteElementString("ConstantHead", ConstantHead)

            w.WriteElementString("UsePorePressureLines", UsePorePressureLines)
            w.WriteElementString("IsTidal", IsTidal)
            w.WriteElementString("WavesAreFloodLoads", WavesAreFloodLoads)
            w.WriteElementString("WaterFlowAreFloodLoads", WaterFlowAreFloodLoads)
            w.WriteElementString("FlowBoundaryBottom", FlowBoundaryBottom)
            w.WriteElementString("FlowBoundaryLeft", FlowBoundaryLeft)
            w.WriteElementString("FlowBoundaryRight", FlowBoundaryRight)
            w.WriteElementString("MaxTimeStep", MaxTimeStep)
            w.WriteElementString("MinTimeStep", MinTimeStep)
            w.WriteElementString("TransientDuration", TransientDuration)
            w.WriteElementString("InitialTimeStep", InitialTimeStep)
            w.WriteElementString("UseAdaptiveTimeStep", UseAdaptiveTimeStep)
            w.WriteElementString("MaxIterationsPerTimeStep", MaxIterationsPerTimeStep)
            w.WriteElementString("ConvergenceTolerance", ConvergenceTolerance)
            w.WriteElementString("SolverType", SolverType)
            w.WriteElementString("DefaultSpecificStorage", DefaultSpecificStorage)
            w.WriteElementString("DefaultPorosity", DefaultPorosity)
            w.WriteElementString("TransientInitializeMode", TransientInitializeMode)

            w.WriteEndElement()   ' <---- </GENNAME>

        End Sub

        ''' <summary>
        ''' Child elements may come in any order. Unknown names are ignored, and absent ones leave
        ''' the current field value. Text that does not convert to the field's type throws
        ''' InvalidCastException.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wl As XmlNodeList)

            For Each wn As XmlNode In wl
                Select Case wn.LocalName
                    Case "Z"
                        Z = wn.InnerText
                    Case "Type"
                        Type = wn.InnerText
                    Case "Zexc"
                        Zexc = wn.InnerText
                    Case "Dexc"
                        Dexc = wn.InnerText
                    Case "Mode"
                        Mode = wn.InnerText

                    Case "UseLining"
                        UseLining = wn.InnerText
                    Case "UpdatePressures"
                        UpdatePressures = wn.InnerText
                    Case "CustomSurface"
                        ' A SurfaceLine is created when the field is Nothing, so a stored surface
                        ' is never dropped.
                        If CustomSurface Is Nothing Then CustomSurface = New SurfaceLine()
                        CustomSurface.ReadFromXML(wn)
                    Case "UseCustomSurface"
                        UseCustomSurface = wn.InnerText
                    Case "ConstantHead"
                        ConstantHead = wn.InnerText

                    Case "UsePorePressureLines"
                        UsePorePressureLines = wn.InnerText
                    Case "IsTidal"
                        IsTidal = wn.InnerText
                    Case "WavesAreFloodLoads"
                        WavesAreFloodLoads = wn.InnerText
                    Case "WaterFlowAreFloodLoads"
                        WaterFlowAreFloodLoads = wn.InnerText
                    Case "FlowBoundaryBottom"
                        FlowBoundaryBottom = wn.InnerText
                    Case "FlowBoundaryLeft"
                        FlowBoundaryLeft = wn.InnerText
                    Case "FlowBoundaryRight"
                        FlowBoundaryRight = wn.InnerText
                    Case "MaxTimeStep"
                        MaxTimeStep = wn.InnerText
                    Case "MinTimeStep"
                        MinTimeStep = wn.InnerText
                    Case "TransientDuration"
                        TransientDuration = wn.InnerText
                    Case "InitialTimeStep"
                        InitialTimeStep = wn.InnerText
                    Case "UseAdaptiveTimeStep"
                        UseAdaptiveTimeStep = wn.InnerText
                    Case "MaxIterationsPerTimeStep"
                        MaxIterationsPerTimeStep = wn.InnerText
                    Case "ConvergenceTolerance"
                        ConvergenceTolerance = wn.InnerText
                    Case "SolverType"
                        SolverType = wn.InnerText
                    Case "DefaultSpecificStorage"
                        DefaultSpecificStorage = wn.InnerText
                    Case "DefaultPorosity"
                        DefaultPorosity = wn.InnerText
                    Case "TransientInitializeMode"
                        TransientInitializeMode = wn.InnerText
                End Select
            Next

        End Sub
    End Class


    ''' <summary>
    ''' This is a value type, so assignment copies every field, but the arrays I, J and Fr stay
    ''' shared between the copies. A method called on an array element such as Pw(i, j) changes that
    ''' element in place; called on a copy, the change is lost.
    ''' </summary>
    Public Structure GroundWaterPoint

        Public X As Double
        Public Y As Double
        Public SoilType As Integer
        Public kx As Double
        Public ky As Double
        Public u As Double
        Public H As Double
        Public Ho As Double
        Public Hp As Double
        Public IsActive As Boolean
        Public ClosedFlow As Boolean
        Public DefinedHead As Boolean
        Public FreeToMove As Boolean
        Public n As Integer
        Public I() As Integer
        Public J() As Integer
        Public Fr() As Double
        Public IsAboveGWT As Boolean
        Public SVT As Double    'sub-vertical total stress
        Public SVE As Double    'sub-vertical effective stress

        Public qZ As Double
        Public qZtemp As Double ' temp variable used when finding water pressure under wall
        Public qZperm As Double ' used during iterative solution
        Public FS As Double
        Public FShyd As Double

        Public OnWallIndex As Integer
        Public nPoisson As Double
        Public HasMaxHead As Boolean
        Public MaxHead As Double

        Public Vx As Double
        Public Vy As Double


        ' ===== Transient Flow Properties (Per Time-Step) =====
        Public IsActive_prev As Boolean  ' Activity state from previous time step
        Public H_prev As Double  ' Head from previous time step (for time derivative)
        Public H_new As Double  ' New head during current time step iteration
        Public dHdt As Double  ' Rate of change of head (rate of storage release)
        Public SpecificStorage As Double  ' Specific storage capacity of soil (1/m)
        Public Porosity As Double  ' Porosity of soil (dimensionless, 0-1)
        Public dt As Double  ' Current time step size (days)
        Public ConvergedThisStep As Boolean  ' Convergence flag for current time step

        ' ===== Source/Sink Terms =====
        Public SourceSink As Double  ' Source or sink term (m/day, positive = inflow)
        Public Infiltration As Double  ' Infiltration rate from boundary conditions (m/day)
        Public H_boundary_prev As Double  ' Previous value of boundary condition head
        Public IsTimeDependentBC As Boolean  ' Flag if boundary condition is time-dependent

        ' ===== Unsaturated Zone Properties (Extended) =====
        Public WaterContent As Double  ' Volumetric water content (theta)
        Public WaterContent_prev As Double  ' Water content from previous time step
        Public Saturation As Double  ' Degree of saturation (0-1, where 1=fully saturated, 0=dry)
        Public Saturation_prev As Double  ' Saturation from previous time step
        Public MatricSuction As Double  ' Matric suction (kPa or m of water equivalent)
        Public MatricSuction_prev As Double  ' Matric suction from previous time step
        Public Kr As Double  ' Relative permeability (0-1, proportion of saturated conductivity)
        Public Kr_prev As Double  ' Relative permeability from previous time step
        Public kx_unsat As Double  ' Hydraulic conductivity X-direction (unsaturated) (m/day)
        Public ky_unsat As Double  ' Hydraulic conductivity Y-direction (unsaturated) (m/day)

        ' ===== Flow Indicators for Transient =====
        Public MoistureCapacity As Double  ' Change in volumetric content per unit change in head (dthetadh)
        Public WaterContentResidual As Double  ' Residual water content (minimum) ~0.05-0.1
        Public WaterContentSaturated As Double  ' Saturated water content = porosity (0.2-0.4)
        Public Residual As Double  ' Residual of the flow equation (for convergence checking)
        Public Jacobian As Double  ' Jacobian for Newton-Raphson style updates (optional)
        Public IterationCount As Integer  ' Number of iterations at this point
        Public MaxIterationsReached As Boolean  ' Flag if iteration limit reached

        ' ===== Capillary Action and Vapor Flow =====
        Public AirEntryValue As Double  ' Matric suction at which soil desaturates (m or kPa)
        Public Hysteresis As Boolean  ' Hysteresis effect enabled for this point
        Public DrainingPath As Boolean  ' True if on drainage curve, False if on wetting
        Public TemperatureEffects As Boolean  ' Thermal effects included
        Public VaporFlux As Double  ' Vapor flow component (usually small, m/day)
        Public RelativeHumidity As Double  ' Relative humidity in soil voids (0-1)

        ' ===== Applied Surface Loads =====
        Public PondingDepth As Double  ' Depth of water ponding on surface (m)
        Public InfiltrationCapacity As Double  ' Maximum infiltration rate before ponding (m/day)
        Public EvapotranspirationRate As Double  ' Rate of evaporation or transpiration (m/day)
        Public RootWaterUptake As Double  ' Vegetation root water extraction (m/day)

        ' ===== Initialization Method =====
        Public Sub InitializeTransientFields(Optional ByVal useCurrentHeadAsInitial As Boolean = True)

            ' Initialize time-dependent fields
            If useCurrentHeadAsInitial Then
                H_prev = H  ' Set previous time step = current steady-state head
                H_new = H
            Else
                H_prev = 0  ' Start from datum
                H_new = 0
            End If

            dHdt = 0.0
            SpecificStorage = 0.0001  ' Default (1/m)
            ' Porosity must be set before WaterContent, WaterContent_prev and
            ' WaterContentSaturated read it below. SpecificStorage and Porosity get fixed values
            ' here, not the stage's DefaultSpecificStorage and DefaultPorosity.
            Porosity = 0.3  ' Default porosity
            dt = 0.0
            ConvergedThisStep = True

            ' Source/Sink initialization
            SourceSink = 0.0
            Infiltration = 0.0
            ' This takes H even when the heads above start from 0.
            H_boundary_prev = H
            IsTimeDependentBC = False

            ' Unsaturated zone initialization
            WaterContent = Porosity  ' Fully saturated initial condition
            WaterContent_prev = Porosity
            Saturation = 1.0  ' Fully saturated
            Saturation_prev = 1.0
            MatricSuction = 0.0  ' No suction in saturated zone
            MatricSuction_prev = 0.0
            Kr = 1.0  ' Fully saturated, maximum conductivity
            Kr_prev = 1.0
            kx_unsat = kx  ' Same as saturated initially
            ky_unsat = ky

            ' Indicators and convergence
            MoistureCapacity = 0.0
            WaterContentResidual = 0.05
            WaterContentSaturated = Porosity
            Residual = 0.0
            Jacobian = 0.0
            IterationCount = 0
            MaxIterationsReached = False

            ' Capillary and vapor
            AirEntryValue = 0.0
            Hysteresis = False
            DrainingPath = True
            TemperatureEffects = False
            VaporFlux = 0.0
            RelativeHumidity = 1.0

            ' Surface loads
            PondingDepth = 0.0
            InfiltrationCapacity = 0.000001  ' (m/day)
            EvapotranspirationRate = 0.0
            RootWaterUptake = 0.0
        End Sub

        ' ===== Method: Update Unsaturated Properties =====
        Public Sub UpdateUnsaturatedProperties(unsatParams As MOD_UnsaturatedParameters.UnsatParameters)

            ' Calculate matric suction from head
            ' H is typically negative in unsaturated zone
            ' Suction = -H (in m of water)
            If H < 0 Then
                ' WaterContentResidual and WaterContentSaturated must already be set, for example
                ' by InitializeTransientFields; otherwise both are 0 and WaterContent becomes 0.
                ' Suction is -H in metres of water and is zero at or above zero head.
                MatricSuction = -H
            Else
                MatricSuction = 0  ' In saturated zone
            End If

            ' Calculate saturation using soil water retention curve
            If MatricSuction > 0.0 Then
                ' Example: with residual 0.05, saturated 0.3 and saturation 0.6, the water content
                ' becomes 0.05 + 0.25 * 0.6 = 0.2.
                Saturation = unsatParams.CalculateSaturation(MatricSuction)
            Else
                Saturation = 1.0  ' Fully saturated
            End If

            ' Calculate volumetric water content
            ' WC = Wr + (Ws - Wr) * Saturation
            WaterContent = WaterContentResidual + (WaterContentSaturated - WaterContentResidual) * Saturation

            ' Calculate relative permeability
            Kr = unsatParams.CalculateRelativePermeability(Saturation)

            ' Update unsaturated hydraulic conductivity using Kr
            kx_unsat = kx * Kr
            ky_unsat = ky * Kr

            ' Check if user-defined point-based permeabilities should override calculation
            If unsatParams.UseUserDefinedPermeabilities Then
                ' The user table replaces the Kr-scaled kx and ky with one value for both
                ' directions. When Find_VALatX reports no value, the Kr results stay.
                Dim userK As Double
                If MatricSuction >= 0.0 Then
                    If Mod_Math.Find_VALatX(unsatParams.UserPermeabilities, MatricSuction, userK, 0) Then
                        kx_unsat = userK
                        ky_unsat = userK
                    End If
                End If
            End If

            ' Update moisture capacity
            ' Numerical derivative: saturation at current suction +/- a small delta
            Dim smallDelta As Double = 0.01  ' meters
            ' This is a central difference over plus and minus 0.01 m of suction. Below 0.01 m
            ' suction the lower sample is clamped to zero suction, while the divisor stays 0.02.
            ' The slope is taken against suction, and suction is -H, so its sign is opposite to
            ' the slope against head. Example: saturations 0.80 and 0.78 give -1 per m, and times
            ' 0.25 that is -0.25 per m.
            Dim wc_plus As Double = unsatParams.CalculateSaturation(MatricSuction + smallDelta)
            Dim wc_minus As Double = unsatParams.CalculateSaturation(Math.Max(0, MatricSuction - smallDelta))
            Dim dWC_dSuction As Double = (wc_plus - wc_minus) / (2.0 * smallDelta)

            ' Scale by the range of water content: (Ws - Wr) * dSaturation/dSuction
            MoistureCapacity = dWC_dSuction * (WaterContentSaturated - WaterContentResidual)
        End Sub

    End Structure

    Public Class FlowRegion
        Public StartBoundary As List(Of WaterHeadPoint2D)
        Public XStart As Integer
        Public XEnd As Integer
        Public FlowDirection As Integer
        Public TotalFlow As Double
        Public Width As Double
    End Class

    Public Class WaterHeadPoint2D
        Public X As Integer
        Public Y As Integer
        Public Head As Double

        Public Sub New(x As Integer, y As Integer, head As Double)
            Me.X = x
            Me.Y = y
            Me.Head = head
        End Sub
    End Class


    Public Structure GroundWater
        Public X As Double
        Public Y As Double
        Public g As Double
        Public Vary As Boolean  ' true if wp varies along the water division line
        ' OBSERVE: DO NOT ADD OR REMOVE VARIABLES WITHOUT CHANGING ToStringDeep2, FromstringDeep2  !!!!!!!!
        Public DetectPathL As DetectionPath
        Public DetectPathR As DetectionPath

        Public OptionDewaterOnBothSides As Boolean ' if false dewater on one side and pressures on the other side
        Public AllowFlowThroughWall As Boolean
    End Structure


    ''' <summary>
    ''' Returns the vertical effective stress SVE at (Xi, Yi) from the node grid Pw. It returns 0
    ''' when the point lies above or below the grid or when no cell contains it. The search assumes
    ''' X increases with i and Y decreases with j, with row 0 at the top. The first matching cell
    ''' gives the result.
    ''' </summary>
    Public Function SVE_FlowNetXYZ(MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef Xi As Double, ByRef Yi As Double) As Double

        Dim nXpoints As Integer = Pw.GetUpperBound(0)
        Dim nYpoints As Integer = Pw.GetUpperBound(1)
        Dim i, j As Integer
        Dim d1, d2 As Double
        Dim H1, H2 As Double
        Dim Y1 As Double

        SVE_FlowNetXYZ = 0

        ' The strict comparisons send a point exactly on the first or last column's X to the edge
        ' branches below, which use that column alone.
        If Xi > Pw(0, 0).X And Xi < Pw(nXpoints, 0).X Then
            For i = 0 To nXpoints - 1
                If Xi >= Pw(i, 0).X And Xi <= Pw(i + 1, 0).X Then
                    Y1 = Find_VALinBetweenX(Xi, Pw(i, 0).X, Pw(i, 0).Y, Pw(i + 1, 0).X, Pw(i + 1, 0).Y)
                    ' The bottom limit comes from column i only and is not interpolated like the
                    ' top Y1.
                    If Yi <= Y1 And Yi >= Pw(i, nYpoints).Y Then
                        For j = 0 To nYpoints - 1
                            ' H1 and H2 hold the elevations of rows j and j+1 at Xi, not heads. d1
                            ' and d2 hold the SVE on those rows at Xi, and the result is found
                            ' between them by Yi.
                            H1 = Find_VALinBetweenX(Xi, Pw(i, j).X, Pw(i, j).Y, Pw(i + 1, j).X, Pw(i + 1, j).Y)
                            H2 = Find_VALinBetweenX(Xi, Pw(i, j + 1).X, Pw(i, j + 1).Y, Pw(i + 1, j + 1).X, Pw(i + 1, j + 1).Y)
                            If Yi <= H1 And Yi >= H2 Then
                                ' Inside the grid no IsActive check is made, unlike the edge
                                ' branches, so inactive nodes still contribute their SVE.
                                d1 = Find_VALinBetweenX(Xi, Pw(i, j).X, Pw(i, j).SVE, Pw(i + 1, j).X, Pw(i + 1, j).SVE)
                                d2 = Find_VALinBetweenX(Xi, Pw(i, j + 1).X, Pw(i, j + 1).SVE, Pw(i + 1, j + 1).X, Pw(i + 1, j + 1).SVE)
                                ' Any exception from the vertical step gives 0.
                                Try
                                    SVE_FlowNetXYZ = Find_VALinBetweenX(Yi, H1, d1, H2, d2)
                                Catch ex As Exception
                                    SVE_FlowNetXYZ = 0
                                End Try
                                Exit Function
                            End If
                        Next
                    End If
                End If
            Next
            ' === End If X>Pw(0,0).X
        ElseIf Xi <= Pw(0, 0).X Then
            If Yi <= Pw(0, 0).Y And Yi >= Pw(0, nYpoints).Y Then
                For j = 0 To nYpoints - 1
                    If Yi <= Pw(0, j).Y And Yi > Pw(0, j + 1).Y Then
                        ' Outside the grid's X range the stress comes from the edge column alone,
                        ' and it is 0 when either bounding node is inactive. A point exactly on
                        ' the bottom node matches no interval because of the strict > test, so it
                        ' also returns 0.
                        If Pw(0, j).IsActive = True And Pw(0, j + 1).IsActive = True Then
                            SVE_FlowNetXYZ = Find_VALinBetweenX(Yi, Pw(0, j).Y, Pw(0, j).SVE, Pw(0, j + 1).Y, Pw(0, j + 1).SVE)
                        Else
                            SVE_FlowNetXYZ = 0
                        End If
                        Exit Function
                    End If
                Next
            ElseIf Yi > Pw(0, 0).Y Then
                SVE_FlowNetXYZ = 0
            ElseIf Yi < Pw(0, nYpoints).Y Then
                d1 = Pw(0, nYpoints).H
                SVE_FlowNetXYZ = 0
            End If
        ElseIf Xi >= Pw(nXpoints, 0).X Then
            If Yi <= Pw(nXpoints, 0).Y And Yi >= Pw(nXpoints, nYpoints).Y Then
                For j = 0 To nYpoints - 1
                    If Yi <= Pw(nXpoints, j).Y And Yi > Pw(nXpoints, j + 1).Y Then
                        ' The right edge follows the same rules as the left edge.
                        If Pw(nXpoints, j).IsActive = True And Pw(nXpoints, j + 1).IsActive = True Then
                            SVE_FlowNetXYZ = Find_VALinBetweenX(Yi, Pw(nXpoints, j).Y, Pw(nXpoints, j).SVE, Pw(nXpoints, j + 1).Y, Pw(nXpoints, j + 1).SVE)
                        Else
                            SVE_FlowNetXYZ = 0
                        End If
                        Exit Function
                    End If
                Next
            ElseIf Yi > Pw(nXpoints, 0).Y Then
                SVE_FlowNetXYZ = 0
            ElseIf Yi < Pw(nXpoints, nYpoints).Y Then
                SVE_FlowNetXYZ = 0
            End If

        End If

    End Function

    ''' <summary>
    ''' Samples SVE on a vertical line at x, from the ground surface down to the project bottom. EL
    ''' receives the elevations and SVals the stresses, and both arrays are reallocated on every
    ''' call.
    ''' </summary>
    Public Sub SVE_SectionPoints(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef x As Double, ByRef DZ As Double, ByRef EL() As Double, ByRef SVals As Double(), ByRef P3 As Project3D_Deep)

        Dim SurfLevel, bottomZ As Double
        Dim nY, i As Integer

        SurfLevel = Y_SurfaceGeneral(MyN, x, DS, P3)
        bottomZ = DS.ProjectInfo.Bottom

        ' Assigning the Double quotient to an Integer rounds to the nearest whole number, ties to
        ' even. The real spacing is therefore (SurfLevel - bottomZ) / nY, not DZ. Example: surface
        ' 10, bottom -5 and DZ 2 give 7.5, which rounds to 8, so the spacing is 1.875. DZ must be
        ' positive and the surface must lie above bottomZ; otherwise nY is infinite or negative
        ' and the arrays cannot hold EL(0).
        nY = (SurfLevel - bottomZ) / DZ

        ReDim EL(nY)
        ReDim SVals(nY)

        ' This keeps the top sample just inside the grid's top row rather than on its edge; a
        ' point above the top row returns 0.
        EL(0) = SurfLevel - 0.00001

        For i = 1 To nY
            ' The last point, i = nY, lands exactly on bottomZ and returns 0 if that lies below
            ' the grid's bottom row. When nY is 0 this loop is skipped, and only the surface point
            ' is sampled.
            EL(i) = SurfLevel - ((SurfLevel - bottomZ) * i / nY)
        Next

        For i = 0 To nY
            ' This always reads Pwp of S(MyN) under Staging(0).
            SVals(i) = SVE_FlowNetXYZ(MyN, DS.Staging(0).S(MyN).Pwp, x, EL(i))
        Next

    End Sub


End Module
End Namespace
