Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports Math = System.Math

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

#Region "HELPER ROUTINES"

#Region "GEOMETRY"


#End Region

#End Region

#Region "DESIGN APPROACH ROUTINES"

#Region "ALLOWABLE SOIL BEARING VALUES"


#End Region

#Region "NOMINAL ULTIMATE SOIL BEARING CAPACITY (SOIL)"


#End Region

#Region "ANALYSIS APPROACH"


#End Region

#End Region

#Region "GEOTECHNICAL AND STRUCTURAL CAPACITY FUNCTIONS"

#Region "GEOTECHNICAL CAPACITIES"


#End Region

#Region "DIRECT SHAFT AND CYLINDER FUNCTIONS"

#Region "SHAFT GEOMETRH INE : PERIMETER"
        Public Function Return_ShaftGEoNH(ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object)) As Double

            ' get the highest index with Li =0 (ignoring some points with conm defined at its collar
            Dim i_Lfix As Integer = Return_iLfix(SP, HP)


            '**************************************************
            'INITIALIZE
            Dim Dp As Double 'diameter of shaft @ SP (m)
            Dim Pp As Double 'perimeter of shaft @ SP (m)
            Dim Ppp As Double 'perimeter of shaft @ SP +1 (m)
            Dim Ddp As Double 'average diameter btw SP & SP+1 (mm)
            Dim Pdp As Double 'average perimeter btw SP & SP+1 (mm)
            Dim dLp As Double 'lenght btw SP & SP+1 (m)
            Dim dPp As Double 'incremental surface area btw SP & SP+1 (m2)
            Dim SHG As Double ' area of cylinder  (m2)


            ' The starting perimeter comes from region 0, whatever region the first integrated
            ' point falls in.
            Dp = NonHelicalSections(HP.Li(0).NonHelicalIndex).getD * DS.ProjectInfo.ConvDX          'shaft diameter
            Pp = NonHelicalSections(HP.Li(0).NonHelicalIndex).getPerimeter * DS.ProjectInfo.ConvDX  'Shaft Perimeter 


            SHG = 0
            For ic = i_Lfix + 1 To SP.X.GetUpperBound(0) Step 1

                Dim Lp As Object = Math.Sqrt((SP.X(ic) - SP.X(0)) ^ 2 + (SP.Z(ic) - SP.Z(0)) ^ 2)
                '2. GET REGION CONTAINING Li VALUE SELECTED FOR SHAFT DATA
                Dim id As Integer
                Dim ii As Integer
                ' If no region in HP.Li holds Lp, id is not reset. A Dim without an initializer
                ' inside a loop keeps its value from the previous pass, so the previous point's
                ' region is reused, or region 0 on the first pass.
                For ii = 1 To HP.Li.Count
                    If HP.Li(ii - 1).isWithIn(Lp) Then
                        id = ii - 1
                        Exit For
                    End If
                Next ii

                Dim cx As Single
                ' cx is the fraction of the way through region id. For example, Li = 2, dL = 4 and
                ' Lp = 3 give 0.25.
                cx = (Lp - HP.Li(id).Li) / (HP.Li(id).dL)
                Dpp = NonHelicalSections(HP.Li(id).NonHelicalIndex).getD * DS.ProjectInfo.ConvDX
                Ppp = NonHelicalSections(HP.Li(id).NonHelicalIndex).getPerimeter * DS.ProjectInfo.ConvDX

                'Check for tampering
                If HP.Li(id).IsTampered Then
                    ' When IsTampered is set, the diameter and perimeter are taken at fraction cx
                    ' between PreviousSection and this section instead of the section's single
                    ' value.
                    Dpp = NonHelicalSections(HP.Li(id).NonHelicalIndex).getD(cx, HP.Li(id).PreviousSection, True) * DS.ProjectInfo.ConvDX
                    Ppp = NonHelicalSections(HP.Li(id).NonHelicalIndex).getPerimeter(cx, HP.Li(id).PreviousSection, True) * DS.ProjectInfo.ConvDX
                End If

                dLp = Math.Sqrt((SP.X(ic) - SP.X(ic - 1)) ^ 2 + (SP.Z(ic) - SP.Z(ic - 1)) ^ 2)
                ' This is the same trapezoid step as the helical routine. The two perimeters are
                ' the previous point's and this point's, since Pp is carried forward after each
                ' segment.
                dPp = dLp * (SP.tf_shaft(ic) + SP.tf_shaft(ic - 1)) * 0.5 * (Pp + Ppp) / 2
                'curve
                SHG = SHG + dPp

                Pp = Ppp ' update perimeter
            Next ic

            Return_ShaftGEoNH = SHG

        End Function
        Public Function Return_ShaftGEO(ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef HP As Helical_Pile) As Double


            '**************************************************
            'INITIALIZE
            Dim Dp As Double 'diameter of shaft @ SP (m)
            Dim D0 As Double 'diameter of shaft at current calculation point
            Dim Pp As Double 'perimeter of shaft @ SP (m)
            Dim P0 As Double 'perimeter of shaft at current calculation point
            Dim Ppp As Double 'perimeter of shaft @ SP +1 (m)
            Dim Ddp As Double 'average diameter btw SP & SP+1 (mm)
            Dim Pdp As Double 'average perimeter btw SP & SP+1 (mm)
            Dim dLp As Double 'lenght btw SP & SP+1 (m)
            Dim dPp As Double 'incremental surface area btw SP & SP+1 (m2)
            Dim SHG As Double ' area of cylinder  (m2)


            Dp = H.Dp * DS.ProjectInfo.ConvDX          'shaft diameter
            D0 = Dp
            Pp = Dp * Math.PI          'Shaft Perimeter
            P0 = Dp * Math.PI * DS.ProjectInfo.ConvDX
            If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                P0 = H.PerimeterUser * DS.ProjectInfo.ConvDX
            End If
            ' A single constant perimeter holds only when grout, if any, runs the whole length and
            ' there is no external pipe. Otherwise the perimeter changes along the shaft and must
            ' be integrated point by point.
            Dim DoneOne As Boolean = True 'Flag to decide if we can simply do the shaft area by using the perimeter method

            'We can calculatge this way is Shaft is not grouted 
            If HP.ShaftIsGrouted Then If HP.ShaftGroutLimitLength Then DoneOne = False

            'We can also calculate this way if there's no external pipe. We will find cylinder area using perimeter loop.
            If H.HasExternalPipe Then DoneOne = False

            '**************************************************
            'OUTPUT: Shaft Geometry
            '**************************************************

            '1. Calculate SHG

            '2. CALCULATE MANTLE TO A POINT System.Math.Sqrt((SP.X(0) - HP.X) ^ 2 + (SP.Z(0) - HP.Z) ^ 2)

            'get the highest index with Li =0 (ignoring some points with conm defined at its collar
            Dim i_Lfix As Integer = Return_iLfix(SP, HP)


            ' With a constant perimeter, the lengths weighted by tf_shaft are summed first and
            ' multiplied by Pp once at the end. For example, 10 m with an average tf of 1 and a
            ' 0.1 m diameter gives 10 × 0.314 ≈ 3.14 m2.
            If DoneOne Then

                '3. GET REGION CONTAINING Li VALUE SELECTED FOR SHAFT DATA

                'First we need to see if the shaft is grouted
                If HP.ShaftIsGrouted Then
                    ' Full-length grout only ever enlarges the perimeter and always makes it
                    ' circular.
                    Dp = Math.Max(Dp, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
                    Pp = (Dp) * Math.PI
                Else
                    'if no grout just set p0 to pp and have P0 adjust at different points.
                    If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                        ' A non-circular ungrouted shaft uses the user perimeter instead of π·D.
                        Pp = P0
                    End If
                End If

                For ic = i_Lfix + 1 To SP.X.GetUpperBound(0) Step 1
                    '2. Calcualte Stadium curve for shaft areas
                    dLp = Math.Sqrt((SP.X(ic) - SP.X(ic - 1)) ^ 2 + (SP.Z(ic) - SP.Z(ic - 1)) ^ 2)
                    dPp = dLp * (SP.tf_shaft(ic) + SP.tf_shaft(ic - 1)) * 0.5
                    'curve
                    SHG = SHG + dPp
                Next ic
                Return SHG * Pp

            Else
                Dim Pdp0 As Double
                'this is the invert routine
                '1. GROUT CYLINDER AREA

                dLp = 0 'Initialize
                'Here wee are looping the same way but using perimeters because there can be multiple cylinders

                Dim iC As Integer = 0 'start at the collar
                ' The first segment starts at point i_Lfix, but its start perimeter is taken at
                ' point 0.
                Pp = Return_ShaftGroutPerimeterAtPoint(SP, iC, H, DS, HP) 'This should return the groutPerimeter at the collar
                ' iC here and ic in the lines below are the same variable, because VB names are
                ' not case-sensitive. The For reassigns it after the collar lookup above.
                For iC = i_Lfix + 1 To SP.X.GetUpperBound(0) Step 1 'loop through the points

                    Ppp = Return_ShaftGroutPerimeterAtPoint(SP, iC, H, DS, HP)

                    '2. Calcualte Stadium curve for perimeter areas
                    dLp = Math.Sqrt((SP.X(ic) - SP.X(ic - 1)) ^ 2 + (SP.Z(ic) - SP.Z(ic - 1)) ^ 2)
                    ' This is a trapezoid step in both the tf factor and the perimeter. For
                    ' example, dLp = 0.5, tf 1 and 0.8 averaging 0.9, and perimeters 0.3 and 0.5
                    ' averaging 0.4 give 0.5 × 0.9 × 0.4 = 0.18 m2.
                    dPp = dLp * (SP.tf_shaft(ic) + SP.tf_shaft(ic - 1)) * 0.5 * (Ppp + Pp) / 2
                    'curve
                    Pp = Ppp 'set previous perimeter to this perimeter for next point 
                    'Add Shaft mantle to total
                    SHG = SHG + dPp
                Next iC
                Return SHG
            End If

        End Function
        Public Function Return_ShaftGEO(ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef HP As Helical_Pile, ByRef Llimit As Double) As Double


            '**************************************************
            'INITIALIZE
            Dim Dp As Double 'diameter of shaft @ SP (m)
            Dim D0 As Double 'diameter of shaft at the great circle at the collar(m)
            Dim Pp As Double 'perimeter of shaft @ SP (m)
            Dim P0 As Double 'perimeter of shaft at the great circle at the collar(m)
            Dim Ppp As Double 'perimeter of shaft @ SP +1 (m)
            Dim Ddp As Double 'average diameter btw SP & SP+1 (mm)
            Dim Pdp As Double 'average perimeter btw SP & SP+1 (mm)
            Dim dLp As Double 'lenght btw SP & SP+1 (m)
            Dim dPp As Double 'incremental surface area btw SP & SP+1 (m2)
            Dim SHG As Double ' area of cylinder  (m2)


            Dp = H.Dp * DS.ProjectInfo.ConvDX          'shaft diameter
            D0 = Dp
            Pp = Dp * Math.PI          'Shaft Perimeter

            P0 = Dp * Math.PI * DS.ProjectInfo.ConvDX
            If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                P0 = H.PerimeterUser * DS.ProjectInfo.ConvDX
            End If
            Dim DoneOne As Boolean = True 'Flag to decide if we can simply do the shaft area by using the perimeter method

            'We can calculatge this way is Shaft is not grouted 
            If HP.ShaftIsGrouted Then If HP.ShaftGroutLimitLength Then DoneOne = False
            'We can also calculate this way if there's no external pipe. We will find cylinder area using perimeter loop.
            If H.HasExternalPipe Then DoneOne = False

            '**************************************************
            'OUTPUT: Shaft Geometry
            '**************************************************

            '1. Calculate SHG 

            '2. CALCULATE MANTLE TO A POINT System.Math.Sqrt((SP.X(0) - HP.X) ^ 2 + (SP.Z(0) - HP.Z) ^ 2)


            'get the highest index with Li =0 (ignoring some points with conm defined at its collar
            Dim i_Lfix As Integer = Return_iLfix(SP, HP)


            If DoneOne Then

                '3. GET REGION CONTAINING Li VALUE SELECTED FOR SHAFT DATA

                'First we need to see if the shaft is grouted
                If HP.ShaftIsGrouted Then
                    Dp = Math.Max(Dp, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
                    Pp = (Dp) * Math.PI
                Else
                    'if no grout just set p0 to pp and have P0 adjust at different points.
                    If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                        Pp = P0
                    End If
                End If

                For ic = i_Lfix + 1 To SP.X.GetUpperBound(0) Step 1
                    '2. Calcualte Stadium curve for shaft areas
                    'Check the limit
                    Dim DistancefromShaft As Double
                    ' The limit is tested on the straight chord from point 0, not on the summed
                    ' segment length. The first point past Llimit ends the sum, and its segment is
                    ' not counted even in part. For example, with Llimit 5 and points at 4.8 and
                    ' 5.2, the area stops at 4.8.
                    DistancefromShaft = Math.Sqrt((SP.X(0) - SP.X(ic)) ^ 2 + (SP.Z(0) - SP.Z(ic)) ^ 2)

                    If DistancefromShaft > Llimit Then
                        'Reached the end we are done
                        Exit For
                    End If

                    dLp = Math.Sqrt((SP.X(ic) - SP.X(ic - 1)) ^ 2 + (SP.Z(ic) - SP.Z(ic - 1)) ^ 2)
                    dPp = dLp * (SP.tf_shaft(ic) + SP.tf_shaft(ic - 1)) * 0.5
                    'curve
                    SHG = SHG + dPp
                Next ic
                Return SHG * Pp
            Else
                'this is the invert routine
                '1. GROUT CYLINDER AREA

                Dim Pdp0 As Double 'average perimeter btw SP-1 & Collar
                dLp = 0 'Initialize
                'Here wee are looping the same way but using perimeters because there can be multiple cylinders
                Dim iC As Integer = 0 'start at the collar
                Pp = Return_ShaftGroutPerimeterAtPoint(SP, iC, H, DS, HP) 'This should return the groutPerimeter at the collar
                For iC = i_Lfix + 1 To SP.X.GetUpperBound(0) Step 1 'loop through the points

                    'Check the limit
                    Dim DistancefromShaft As Double
                    DistancefromShaft = Math.Sqrt((SP.X(0) - SP.X(iC)) ^ 2 + (SP.Z(0) - SP.Z(iC)) ^ 2)

                    ' Jumping to Complete returns the area summed so far, the same as leaving the
                    ' loop.
                    If DistancefromShaft > Llimit Then
                        'Reached the end we are done
                        GoTo Complete
                    End If

                    Ppp = Return_ShaftGroutPerimeterAtPoint(SP, iC, H, DS, HP)

                    '2. Calcualte Stadium curve for perimeter areas
                    dLp = Math.Sqrt((SP.X(ic) - SP.X(ic - 1)) ^ 2 + (SP.Z(ic) - SP.Z(ic - 1)) ^ 2)
                    dPp = dLp * (SP.tf_shaft(ic) + SP.tf_shaft(ic - 1)) * 0.5 * (Ppp + Pp) / 2
                    'curve
                    Pp = Ppp 'set previous perimeter to this perimeter for next point 
                    'Add Shaft mantle to total
                    SHG = SHG + dPp
                Next iC
Complete:
                Return SHG

            End If

        End Function
        ''' <summary>
        ''' Function to return the Diameter at a point for Shaft
        ''' </summary>
        ''' <param name="SP"></param>
        ''' <param name="iP">Point number on SP</param>
        ''' <param name="H"></param>
        ''' <param name="DS"></param>
        ''' <param name="HP"></param>
        ''' <returns>diameter internat system units</returns>
        ''' <remarks></remarks>
        Public Function Return_ShaftGroutDiameterAtPoint(ByRef SP As StressPoint, ByRef iP As Integer, ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef HP As Helical_Pile) As Double
            Dim DiameterAtPoint As Double 'starts as the shaft

            'The shaft diameter always starts at the shaft diameter
            DiameterAtPoint = H.Dp * DS.ProjectInfo.ConvDX             ' convert to current units

            'calculating the perimeter at a point depends on whether the loop section of the cylinder comes into play or not
            'If its within the cylinder length
            Dim dx As Double
            ' Distance here is measured from HP.X, HP.Z, not from stress point 0.
            dx = Math.Sqrt((HP.X - SP.X(iP)) ^ 2 + (HP.Z - SP.Z(iP)) ^ 2)
            ' The pipe is checked before the ungrouted return, so a pipe enlarges the diameter
            ' even without grout.
            If H.HasExternalPipe Then
                If dx <= HP.Lexternal Then
                    DiameterAtPoint = Math.Max(DiameterAtPoint, H.ExternalPipe.Dp * DS.ProjectInfo.ConvDX)
                End If
            Else
            End If

            If HP.ShaftIsGrouted = False Then Return (DiameterAtPoint) 'Not here

            'determine if its over the whole length of the shaft or just for a section
            If HP.ShaftGroutLimitLength = False Then 'over the whole shaft loop

                'Determine if the grout diameter is more significant than the shaft diameter
                DiameterAtPoint = Math.Max(DiameterAtPoint, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
            Else
                'if its grouted only above a certain length and we are above that length

                Dim Lgroutlimit As Double
                'calculate limit of the grout
                Lgroutlimit = HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset

                ' Example: Lfix 3, Lfree 7 and offset 2 grout every point within 8 of the pile
                ' origin.
                If dx <= Lgroutlimit Then

                    'Determine if the grout diameter is more significant than the shaft diameter
                    DiameterAtPoint = Math.Max(DiameterAtPoint, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
                End If
            End If


            'This is the diameter at the point
            Return DiameterAtPoint

        End Function
        ''' <summary>
        ''' Function to return the Perimeter of the cylinder at a point for Shaft
        ''' </summary>
        ''' <param name="SP"></param>
        ''' <param name="iP">Point number on SP</param>
        ''' <param name="H"></param>
        ''' <param name="DS"></param>
        ''' <param name="HP"></param>
        ''' <returns>diameter internat system units</returns>
        ''' <remarks></remarks>
        Public Function Return_ShaftGroutPerimeterAtPoint(ByRef SP As StressPoint, ByRef iP As Integer, ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef HP As Helical_Pile) As Double
            Dim DiameterAtPoint As Double 'starts as the shaft
            Dim PerimeterAtPoint As Double
            'The shaft diameter always starts at the shaft diameter
            Dim D0, P0 As Double
            D0 = H.Dp * DS.ProjectInfo.ConvDX
            P0 = H.Dp * Math.PI * DS.ProjectInfo.ConvDX             ' convert to current units
            DiameterAtPoint = D0
            PerimeterAtPoint = P0
            ' For a non-circular shaft the base value is the user perimeter. Grout replaces it
            ' only when the grout diameter is greater than H.Dp; both are compared in their
            ' entered units.
            If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                PerimeterAtPoint = H.PerimeterUser * DS.ProjectInfo.ConvDX
            End If
            'This becomes important when there's an external pipe because if the entire pipe is grouted, then we have to use the perimeter at that point
            'Therefore, we will always find the highest perimeter for a given point between the shaft and cylinder. Pe if there is a section we will get the 
            'highest perimeter of the cylinder and the section perimeter
            'calculating the perimeter at a point depends on whether the loop section of the cylinder comes into play or not
            'If its within the cylinder length
            Dim dx As Double
            dx = Math.Sqrt((HP.X - SP.X(iP)) ^ 2 + (HP.Z - SP.Z(iP)) ^ 2)
            If HP.ShaftIsGrouted = False Then
                'If it's not grouted then we don't need to adjust perimeters for anything

            Else
                'IF the shaft is grouted we need to adjust perimeters and diameters

                '1 Determine if its over the whole length of the shaft or just for a section
                If HP.ShaftGroutLimitLength = False Then 'over the whole shaft loop

                    'Determine if the grout diameter is more significant than the shaft diameter
                    DiameterAtPoint = Math.Max(DiameterAtPoint, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
                    'Adjust perimeters accordingly
                    'This will depend if the outner shaft diameter is a section or not
                    If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                        'there's a section
                        'Check if the HP diameter is greater than the outer shaft (the whole shaft will be grouted here)
                        If H.Dp >= HP.ShaftGroutDiameter Then
                            'that means the whole shaft is Grouted with this HP so just use the perimeter at the sppint
                            PerimeterAtPoint = H.PerimeterUser * DS.ProjectInfo.ConvDX
                        Else
                            'The outer shaft is bigger so the perimeter is just the perimeter of the grout 
                            PerimeterAtPoint = DiameterAtPoint * Math.PI
                        End If

                    Else
                        PerimeterAtPoint = DiameterAtPoint * Math.PI
                    End If

                Else
                    'if its grouted only above a certain length and we are above that length
                    Dim Lgroutlimit As Double
                    'calculate limit of the grout
                    Lgroutlimit = HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset
                    ' Below the grout limit, the base shaft perimeter is kept unchanged.
                    If dx <= Lgroutlimit Then
                        'Determine if the grout diameter is more significant than the shaft diameter
                        DiameterAtPoint = Math.Max(DiameterAtPoint, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
                        'Adjust perimeters accordingly
                        'This will depend if the outer shaft diameter is a section or not
                        If H.SectionType <> Helical_Anchor.SectionTypes.Circle Then
                            'there's a section
                            'Check if the grout diameter is greater than the outer shaft
                            If H.Dp >= HP.ShaftGroutDiameter Then
                                'that means the whole shaft is Grouted with this HP so just use the perimeter at the sppint
                                PerimeterAtPoint = H.PerimeterUser * DS.ProjectInfo.ConvDX
                            Else
                                'The outer shaft is bigger so the perimeter is just the perimeter of the grout 
                                PerimeterAtPoint = DiameterAtPoint * Math.PI
                            End If

                        Else
                            PerimeterAtPoint = DiameterAtPoint * Math.PI
                        End If

                    End If

                End If

            End If

            'Here's the external pipe
            If H.HasExternalPipe Then
                If dx <= HP.Lexternal Then
                    ' The pipe is applied last as a maximum, so within Lexternal it wins whenever
                    ' its circumference exceeds the shaft or grout perimeter.
                    PerimeterAtPoint = Math.Max(PerimeterAtPoint, Math.PI * H.ExternalPipe.Dp * DS.ProjectInfo.ConvDX)
                End If
            End If

            'This is the diameter at the point
            Return PerimeterAtPoint

        End Function

        Public Sub Set_Dshaft_AtStressPointsNH(ByRef SP As StressPoint, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            'Convert units

            Dim ns = SP.X.GetUpperBound(0)
            For iC As Integer = 0 To ns
                Dim Lp As Object = Math.Sqrt((SP.X(iC) - SP.X(0)) ^ 2 + (SP.Z(iC) - SP.Z(0)) ^ 2)
                '2. GET REGION CONTAINING Li VALUE SELECTED FOR SHAFT DATA
                Dim id As Integer
                Dim ii As Integer
                ' As in the area loop, id keeps the previous point's region when no region holds
                ' Lp.
                For ii = 1 To HP.Li.Count
                    If HP.Li(ii - 1).isWithIn(Lp) Then
                        id = ii - 1
                        Exit For
                    End If
                Next ii
                'shaft
                SP.D_Shaft(iC) = NonHelicalSections(HP.Li(id).NonHelicalIndex).getD

                Dim x As Single
                x = (Lp - HP.Li(id).Li) / (HP.Li(id).dL)

                'Check for tampering
                If HP.Li(id).IsTampered Then
                    ' The tapered value replaces the plain section diameter set just above. Here
                    ' D_Shaft is stored without ConvDX.
                    SP.D_Shaft(iC) = NonHelicalSections(HP.Li(id).NonHelicalIndex).getD(x, HP.Li(id).PreviousSection, True)
                End If
            Next iC


        End Sub
        Public Sub Set_Dshaft_AtStressPoints(ByRef SP As StressPoint, ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef HP As Helical_Pile)
            'Convert units

            Dim ns = SP.X.GetUpperBound(0)
            For iC As Integer = 0 To ns
                ' The helper returns the diameter multiplied by ConvDX; ConvLD is applied to that
                ' before storing.
                SP.D_Shaft(iC) = Return_ShaftGroutDiameterAtPoint(SP, iC, H, DS, HP) * DS.ProjectInfo.ConvLD
            Next iC


        End Sub

#End Region 'SHAFT AND CYLINDER NOT DISTRIBUTED

#Region "GROUTED CYLINDER GEOMETRY: AREA AND DIAMETER : DISTRIBUTED"
        Public Function Return_CylinderGEO(ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef HP As Helical_Pile) As Double

            'exit if there are no plates
            Dim Dp As Double = H.Dp * DS.ProjectInfo.ConvDX      'shaft diameter
            Dim nP As Integer = HP.MyPlates.GetUpperBound(0) 'this is the last plate
            ' An upper bound of 0 means a single plate. The integral below runs from the nearest
            ' to the farthest plate, so with one plate that span has zero width and 0 is returned
            ' directly.
            If nP = 0 Then Return 0 'exit if there are no plates
            '*************************************************
            'INITIALIZE

            Dim ns As Integer = SP.Z.GetUpperBound(0)
            Dim LGpf(ns) As Double 'Total Length of Grout cylinder to a point (m)
            Dim DGp(ns) As Double 'Total Diameter of Grout cylinder to a point (mm)
            Dim ip As Integer 'counters
            Dim iPe As Integer
            '
            Dim dK As Integer 'counters
            Dim MainLength As Double
            '
            Dim Dm As Double 'diamter of main pipe
            ' DPipe and Dgrout stay at -1 unless their flags are set, and they are read only under
            ' those same flags.
            Dim DPipe As Double = -1 'external perimeter area for pipe
            Dim LPipe As Double 'total length of pipe
            Dim Dgrout As Double = -1
            Dim LimitL As Double 'limit of where the grout perimeter extends to (can be the whole pile, or just part of it)
            Dim DGe(nP) As Double 'Nodal Array of Perimeter values for current Li (shaft diameter, cyliner diameter or plate diameter)
            Dim LGe(nP) As Double 'Nodal Array of Perimeter values for current Li (shaft diameter, cyliner diameter or plate diameter)


            Dm = H.Dp * DS.ProjectInfo.ConvDX         'main shaft diameter
            'set secondary for now
            If H.HasExternalPipe Then DPipe = H.ExternalPipe.Dp * DS.ProjectInfo.ConvDX
            If HP.ShaftIsGrouted Then
                ' The grout diameter is never taken smaller than the main shaft.
                Dgrout = Math.Max(H.Dp * DS.ProjectInfo.ConvDX, HP.ShaftGroutDiameter * DS.ProjectInfo.ConvDX)
            End If


            '1. GET PLATE DIAMETER AND POINT LOCATION TO END OF PLATE (FROM END OF PILE) HP.MyPlates.GetUpperBound(0)
            For dK = nP To 0 Step -1
                ' MyPlates is read back to front, so the last plate lands at index 0. For example,
                ' with nP = 2, plate 2 goes to LGe(0) and plate 0 goes to LGe(2). The tests below
                ' treat LGe(0) as the near bound and LGe(nP) as the far bound.
                iPe = nP - dK
                LGe(iPe) = Math.Sqrt((SP.X(0) - HP.MyPlates(dK).X) ^ 2 + (SP.Z(0) - HP.MyPlates(dK).Z) ^ 2)
                DGe(iPe) = HP.MyPlates(dK).D * DS.ProjectInfo.ConvDX 'nodal array of plate diamter samve as shaft diameter
            Next dK
            'find out if there's a limit to the grout
            LimitL = -1
            If HP.ShaftIsGrouted And HP.ShaftGroutLimitLength Then
                ' The grout limit is the chord from point 0 to the last point, less the offset.
                ' For example, a 12 m chord with a 2 m offset grouts up to 10 m.
                LimitL = Math.Sqrt((SP.X(0) - SP.X(ns)) ^ 2 + (SP.Z(0) - SP.Z(ns)) ^ 2) - HP.ShaftGrout_Offset 'calculate limit of the grout
            End If

            'loop through points and calculate the perimeter of the area at the point
            For ip = 0 To ns
                'calculate  the length of the ground cylinder to a point (m)
                LGpf(ip) = Math.Sqrt((SP.X(0) - SP.X(ip)) ^ 2 + (SP.Z(0) - SP.Z(ip)) ^ 2)
                'geting the perimeter at a point follows the same priciples

                If LGpf(ip) < LGe(0) Then
                    'less than the first one, use the shaft perimeter
                    DGp(ip) = Dm
                ElseIf Math.Round(LGpf(ip), 5) = Math.Round(LGe(0), 5) Then ' rounded to ensure that the ratios make sense
                    'At the first one, then use that perimeter
                    DGp(ip) = DGe(0)
                ElseIf LGpf(ip) >= LGe(nP) Then 'at the last one 
                    'outside the last one, use the last value since the shaft loop has already been optimized
                    DGp(ip) = DGe(nP)
                Else 'it's inbetween.
                    ' This branch is reached only strictly between the nearest and farthest plate.
                    ' A point within 1e-5 of LGe(0) has already taken the first plate's diameter
                    ' through the rounded test, so float noise there does not drop it to the shaft
                    ' diameter.
                    Find_VALatX(LGe, DGe, LGpf(ip), DGp(ip), 0)
                End If
                'Convert up the shaft Perimeter to at least the Shaft perimeter
                DGp(ip) = Math.Max(DGp(ip), Dm)
                'Extrude it if there's a pipe over this length
                If H.HasExternalPipe Then
                    ' Pipe and grout are applied as maxima after the plate value, so a point takes
                    ' whichever of plate, shaft, pipe and grout is largest.
                    If LGpf(ip) <= HP.Lexternal Then DGp(ip) = Math.Max(DGp(ip), DPipe) 'use the pipe diameter
                End If
                'Extrude the perimeter if the shaft is grouted
                If HP.ShaftIsGrouted Then
                    'Check if it's over whole length or just at a certain length
                    If HP.ShaftGroutLimitLength Then
                        'find out where the limit is
                        If LGpf(ip) <= LimitL Then
                            DGp(ip) = Math.Max(DGp(ip), Dgrout)
                        End If
                    Else
                        DGp(ip) = Math.Max(DGp(ip), Dgrout)
                    End If
                End If

                ' DGp is multiplied by ConvDX; ConvLD is applied before storing in D_Cylinder.
                SP.D_Cylinder(ip) = DGp(ip) * DS.ProjectInfo.ConvLD
            Next ip

            ip = 0
            ' The loop's end values are overwritten for the integral: the first length becomes 0
            ' and the last becomes Lfix + Lfree, whatever the measured chord was.
            LGpf(0) = 0 ' Add the collar to the equivalent shaft length for integral calcs
            ip = ns
            LGpf(ns) = HP.Lfix + HP.Lfree
            ' The last point's diameter is reset to the larger of the farthest plate and the
            ' shaft. This discards any pipe or grout enlargement the loop stored there, and
            ' D_Cylinder is rewritten to match.
            DGp(ip) = Math.Max(DGe(nP), Dm)
            SP.D_Cylinder(ip) = DGp(ip) * DS.ProjectInfo.ConvLD

            'perimeter correlated to that of the shaft
            Dim PGpf(ns) As Double 'Array of Stadium curved angles
            PGpf(0) = 0 'This is the slope
            For ip = 1 To ns
                ' This is the slope angle of the cylinder's radius between consecutive points.
                ' Point 0 keeps angle 0, so its cosine factor is 1.
                PGpf(ip) = FindAnglefromX(LGpf(ip - 1), DGp(ip - 1) / 2, LGpf(ip), DGp(ip) / 2)
            Next ip

            'Find the Perimeter
            Dim PLGpf(ns) As Double 'Perimeter of Grout cylinder to a point (m)
            ' Perimeters are built for every point, but only the span from LGe(0) to LGe(nP) is
            ' integrated, so length outside the plate span adds no area.
            For ip = 0 To ns
                ' Example: D = 0.4, tf_cylinder = 1, angle 0 gives 0.4 × 1 × π × 1 ≈ 1.257. Abs
                ' keeps the perimeter positive whichever way the radius slopes.
                PLGpf(ip) = DGp(ip) * SP.tf_cylinder(ip) * Math.PI * Math.Abs(Math.Cos(PGpf(ip)))
            Next ip

            'Integrate to find the area
            Return_CylinderGEO = Integral_Array(LGpf, PLGpf, LGe(0), LGe(nP))

        End Function
#End Region 'GROUTED CYLINDER GEOMETRY: AREA AND DIAMETER : DISTRIBUTED

#End Region 'DIRECT SHAFT GEOMETRY FUNCTIONS -GROUTED CYLINDER

#Region "GEOTECHNICAL CAPACITY - DIRECT SHAFT AND CYLINDER FUNCTIONS"


#End Region

#End Region

    End Class

End Module

End Namespace
