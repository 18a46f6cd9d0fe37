' Reduces per-point results along a path, ordered by station, to stage maxima, string tables and
' plot series. HydFractureStageResults holds the point list PT. SetMaxValues scans PT and fills
' the stage maximum fields, which the shared ReturnMaxVal later compares across stages, so
' SetMaxValues must run after the points are filled and before ReturnMaxVal. The two table
' builders give a header row, a units row and one row per point, and ReturnResultXY returns
' station/value arrays using the same result codes as ReturnMaxVal. Each point carries an
' HDDinstallResultPoint of installation and operation values, which in turn holds a list of soil
' points across the section.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DeepEx.Combinatorics
Imports DEEPEX.USERCONTROL
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.VisualBasic.FileIO.FileSystem

Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator


    Partial Public Class HydFractureStageResults

        ''' <summary>
        ''' Fills every stage maximum from PT in one pass, then adds the combined stress check, the
        ''' resultant moment and the axial maximum through the helper functions, which scan PT
        ''' again. With an empty PT all maxima stay 0.
        ''' </summary>
        Public Sub SetMaxValues()
            ' Every maximum starts at 0, so results that are all negative read as 0 rather than
            ' their largest value.
            Pmax = 0
            UfluidMax = 0
            uMax = 0
            svMAX = 0
            PullForceMax = 0
            StressMaxOP = 0
            StressMaxInst = 0
            SettlementMax = 0
            DisplacementMAXDX = 0
            PminMax = 0
            For Each pnt As HYDfractureResultPoint In PT
                Pmax = Math.Max(Pmax, pnt.pMAX)
                svMAX = Math.Max(svMAX, pnt.sv)
                UfluidMax = Math.Max(UfluidMax, pnt.uFluid)
                uMax = Math.Max(uMax, pnt.u)
                PullForceMax = Math.Max(PullForceMax, pnt.INST.TotalThrustToPoint)
                StressMaxOP = Math.Max(StressMaxOP, pnt.INST.StressCheckOperation)
                StressMaxInst = Math.Max(StressMaxInst, pnt.INST.StressCheckInstallation)
                SettlementMax = Math.Max(SettlementMax, pnt.SettlementDX)
                PminMax = Math.Max(PminMax, pnt.pMIN)
                ' Takes the length of the 3D displacement vector, so signs and direction are lost:
                ' a displacement of (0.03, 0, -0.04) counts as 0.05.
                DisplacementMAXDX = Math.Max(pnt.Displacement.Length(), DisplacementMAXDX)
            Next
            ' Single worst ratio over installation and operation, for example 0.8 and 0.95 giving
            ' 0.95.
            StressCheckMax = Math.Max(StressMaxInst, StressMaxOP)
            MomentMax = ReturnMaxMoment()
            AxialOperMAX = ReturnMaxAxialOperational()
        End Sub
        ''' <summary>
        ''' Higher elevation of the first and last points only; intermediate points are ignored. For
        ''' example, end Z values of 12.5 and 10 return 12.5. A missing or empty list returns 0.
        ''' </summary>
        Function ELmaxStartEnd() As Double
            If PT Is Nothing Then
                Return 0
            End If
            If PT.Count = 0 Then
                Return 0
            End If
            Return Math.Max(PT(0).PT.Z, PT(PT.Count - 1).PT.Z)
        End Function
        ''' <summary>
        ''' Builds a grid indexed as (column, row) with 14 columns. Row 0 holds the headers, row 1
        ''' the units from MyI, and rows 2 onward one point each. For three points, MAXINT is 2 and
        ''' the grid is r(13, 4). Rounded numbers are stored as strings.
        ''' </summary>
        Public Function GenerateAllPointTable(ByRef MyI As ProjectInformation) As String(,)

            Dim MAXINT As Integer = PT.Count - 1
            ' The upper row bound of MAXINT + 2 gives PT.Count + 2 rows. With an empty PT this is
            ' rows 0 and 1, so only the header and units rows are filled.
            Dim r(13, 0 To MAXINT + 2) As String
            Dim I As Integer = 0 'row 0
            r(0, I) = "PT"
            r(1, I) = "Station"
            r(2, I) = "x"
            r(3, I) = "y"
            r(4, I) = "EL"
            r(5, I) = "sv'"
            r(6, I) = "c"
            r(7, I) = GREEK_PHI
            r(8, I) = "G"
            r(9, I) = "Soil"
            r(10, I) = "Rpmax"
            r(11, I) = "pMax"
            r(12, I) = "u.fluid"
            r(13, I) = "pMin"

            I += 1 ' row 1 units
            r(0, I) = ("-")
            r(1, I) = "(" & MyI.UnitL & ")"
            r(2, I) = "(" & MyI.UnitL & ")"
            r(3, I) = "(" & MyI.UnitL & ")"
            r(4, I) = "(" & MyI.UnitL & ")"
            r(5, I) = "(" & MyI.UnitL & ")"
            r(6, I) = "(" & MyI.UnitC & ")"
            r(7, I) = "(deg)"
            r(8, I) = "(" & MyI.UnitS & ")"
            r(9, I) = ("Name")
            r(10, I) = "(" & MyI.UnitL & ")"
            r(11, I) = "(" & MyI.UnitS & ")"
            r(12, I) = "(" & MyI.UnitS & ")"
            r(13, I) = "(" & MyI.UnitS & ")"

            ' Guards the empty case, where MAXINT is -1 and no data rows exist.
            If MAXINT >= 0 Then
                For IR As Integer = 0 To MAXINT
                    I += 1
                    r(0, I) = IR
                    r(1, I) = Math.Round(PT(IR).Station, 3)
                    r(2, I) = Math.Round(PT(IR).PT.X, 3)
                    r(3, I) = Math.Round(PT(IR).PT.Y, 3)
                    r(4, I) = Math.Round(PT(IR).PT.Z, 3)
                    ' Stress-type values use one more decimal than MyI.RoundF, coordinates and
                    ' station use 3 decimals, and the friction angle uses 1.
                    r(5, I) = Math.Round(PT(IR).sv, MyI.RoundF + 1)
                    r(6, I) = Math.Round(PT(IR).c, MyI.RoundF + 1)
                    r(7, I) = Math.Round(PT(IR).FR, 1)
                    r(8, I) = Math.Round(PT(IR).G, MyI.RoundF)
                    r(9, I) = " "
                    ' A SoilIndex of 0 or below leaves a single space, so the soil at index 0 of
                    ' Project3D.Soils is never named in this column.
                    If PT(IR).SoilIndex > 0 Then
                        r(9, I) = Project3D.Soils(PT(IR).SoilIndex).Name
                    End If
                    r(10, I) = Math.Round(PT(IR).RpMax, 1)
                    r(11, I) = Math.Round(PT(IR).pMAX, MyI.RoundF + 1)
                    r(12, I) = Math.Round(PT(IR).uFluid, MyI.RoundF + 1)
                    r(13, I) = Math.Round(PT(IR).pMIN, MyI.RoundF + 1)

                Next


            End If
            Return r
        End Function
        ''' <summary>
        ''' Returns one maximum over every requested result code and every stage together, not one
        ''' per code. Codes follow the numbering in ReturnResultXY. Codes without a case here, such
        ''' as 7, add nothing, and empty lists return 0.
        ''' </summary>
        Public Shared Function ReturnMaxVal(ByRef TYPERES As List(Of Integer), ByRef L As List(Of HydFractureStageResults)) As Double
            ' Starts at 0, so a result that is negative in every stage returns 0. It reads the
            ' stored stage maxima, which are only current after each stage's SetMaxValues.
            ' Example: codes {0, 1}, stage Pmax 200 and 250, and UfluidMax 300 return 300.
            ReturnMaxVal = 0
            For Each i In TYPERES
                Select Case i
                    Case 0
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.Pmax)
                        Next
                    Case 1
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.UfluidMax)
                        Next

                    Case 2
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.svMAX)
                        Next

                    Case 3
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.uMax)
                        Next

                    Case 4
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.PullForceMax)
                        Next

                    Case 5
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.SettlementMax)
                        Next

                    Case 6
                        For Each t In L
                            ReturnMaxVal = Math.Max(ReturnMaxVal, t.PminMax)
                        Next

                End Select
            Next
        End Function
        ''' <summary>
        ''' Uses the magnitude of the two FEM moment components, so the sign is dropped. Mx 3 and Mz
        ''' 4 give 5. An empty list returns 0.
        ''' </summary>
        Public Function ReturnMaxMoment() As Double
            ReturnMaxMoment = 0
            For Each t In PT
                ReturnMaxMoment = Math.Max(ReturnMaxMoment, Math.Sqrt(t.Mx_FEM ^ 2 + t.Mz_FEM ^ 2))
            Next
        End Function
        ''' <summary>
        ''' Returns the index of the point with the highest selected stress check, or -1 when both
        ''' flags are false or no value exceeds 0. The running value s carries over from the
        ''' installation loop, so an operation value must beat the installation maximum to win.
        ''' Example: installation 0.8 at point 3 and operation 0.9 at point 7 return 7. Because the
        ''' comparison is strict, ties keep the earlier winner.
        ''' </summary>
        Public Function ReturnMaxStressCheckPoint(IncludeInst As Boolean, IncludeOp As Boolean) As Integer
            Dim s As Double = 0
            ReturnMaxStressCheckPoint = -1
            If IncludeInst Then
                For i = 0 To PT.Count - 1
                    If PT(i).INST.StressCheckInstallation > s Then
                        ReturnMaxStressCheckPoint = i
                        s = PT(i).INST.StressCheckInstallation
                    End If
                Next
            End If
            If IncludeOp Then
                For i = 0 To PT.Count - 1
                    If PT(i).INST.StressCheckOperation > s Then
                        ReturnMaxStressCheckPoint = i
                        s = PT(i).INST.StressCheckOperation
                    End If
                Next
            End If
            Return ReturnMaxStressCheckPoint
        End Function

        ''' <summary>
        ''' Extends the short table to 27 columns. Columns 0 to 13 are built exactly as in
        ''' GenerateAllPointTable, and columns 14 to 26 add installation, FEM and equivalent stress
        ''' values. The grid has the same (column, row) layout and the same header, units and data
        ''' rows.
        ''' </summary>
        Public Function GenerateAllPointTableComplete(ByRef MyI As ProjectInformation) As String(,)

            Dim MAXINT As Integer = PT.Count - 1
            Dim r(26, 0 To MAXINT + 2) As String
            Dim I As Integer = 0 'row 0
            r(0, I) = "PT"
            r(1, I) = "Station"
            r(2, I) = "x"
            r(3, I) = "y"
            r(4, I) = "EL"
            r(5, I) = "sv'"
            r(6, I) = "c"
            r(7, I) = GREEK_PHI
            r(8, I) = "G"
            r(9, I) = "Soil"
            r(10, I) = "Rpmax"
            r(11, I) = "pMax"
            r(12, I) = "u.fluid"
            r(13, I) = "pMin"
            r(14, I) = "Pull"
            r(15, I) = "Rcurve"
            r(16, I) = "Rcurve.h"
            r(17, I) = "pext.INST"
            r(18, I) = "RAT"
            r(19, I) = "pext.OP"
            r(20, I) = "RAT"
            ' Column 21 shows only the Z component of Displacement and column 23 only Mz_FEM, not
            ' the vector length or resultant moment that SetMaxValues uses.
            r(21, I) = GREEK_DELTA & "z.FEM"
            r(22, I) = "Axial FEM"
            r(23, I) = "Mz FEM"
            r(24, I) = GREEK_Sigma & ".eTresca"
            r(25, I) = GREEK_Sigma & ".eVonMisces"
            r(26, I) = GREEK_Sigma & ".e"

            I += 1 ' row 1 units
            r(0, I) = ("-")
            r(1, I) = "(" & MyI.UnitL & ")"
            r(2, I) = "(" & MyI.UnitL & ")"
            r(3, I) = "(" & MyI.UnitL & ")"
            r(4, I) = "(" & MyI.UnitL & ")"
            r(5, I) = "(" & MyI.UnitL & ")"
            r(6, I) = "(" & MyI.UnitC & ")"
            r(7, I) = "(deg)"
            r(8, I) = "(" & MyI.UnitS & ")"
            r(9, I) = ("Name")
            r(10, I) = "(" & MyI.UnitL & ")"
            r(11, I) = "(" & MyI.UnitS & ")"
            r(12, I) = "(" & MyI.UnitS & ")"
            r(13, I) = "(" & MyI.UnitS & ")"
            r(14, I) = "(" & MyI.UnitF & ")"
            r(15, I) = "(" & MyI.UnitL & ")"
            r(16, I) = "(" & MyI.UnitL & ")"
            r(17, I) = "(" & MyI.UnitS & ")"
            ' The two ratio columns carry labels instead of units in the units row, to tell
            ' installation from operation apart, since both headers read "RAT".
            r(18, I) = "Install"
            r(19, I) = "(" & MyI.UnitS & ")"
            r(20, I) = "Oper."
            r(21, I) = "(" & MyI.UnitD & ")"
            r(22, I) = "(" & MyI.UnitF & ")"
            r(23, I) = "(" & MyI.UnitM & ")"
            r(24, I) = "(" & MyI.UnitFy & ")"
            r(25, I) = "(" & MyI.UnitFy & ")"
            r(26, I) = "(" & MyI.UnitFy & ")"


            If MAXINT >= 0 Then
                For IR As Integer = 0 To MAXINT
                    I += 1
                    r(0, I) = IR
                    r(1, I) = Math.Round(PT(IR).Station, 3)
                    r(2, I) = Math.Round(PT(IR).PT.X, 3)
                    r(3, I) = Math.Round(PT(IR).PT.Y, 3)
                    r(4, I) = Math.Round(PT(IR).PT.Z, 3)
                    r(5, I) = Math.Round(PT(IR).sv, MyI.RoundF + 1)
                    r(6, I) = Math.Round(PT(IR).c, MyI.RoundF + 1)
                    r(7, I) = Math.Round(PT(IR).FR, 1)
                    r(8, I) = Math.Round(PT(IR).G, MyI.RoundF)
                    r(9, I) = " "
                    If PT(IR).SoilIndex > 0 Then
                        r(9, I) = Project3D.Soils(PT(IR).SoilIndex).Name
                    End If
                    r(10, I) = Math.Round(PT(IR).RpMax, 1)
                    r(11, I) = Math.Round(PT(IR).pMAX, MyI.RoundF + 1)
                    r(12, I) = Math.Round(PT(IR).uFluid, MyI.RoundF + 1)
                    r(13, I) = Math.Round(PT(IR).pMIN, MyI.RoundF + 1)
                    r(14, I) = Math.Round(PT(IR).INST.TotalThrustToPoint, MyI.RoundF)
                    r(15, I) = Math.Round(PT(IR).INST.CurveRadius, 2)
                    r(16, I) = Math.Round(PT(IR).INST.CurveRadiusHorizontal, 2)
                    r(17, I) = Math.Round(PT(IR).INST.pEXT, MyI.RoundF + 1)
                    ' Stress check ratios are rounded to a fixed 3 decimals, independent of the
                    ' project rounding settings.
                    r(18, I) = Math.Round(PT(IR).INST.StressCheckInstallation, 3)
                    r(19, I) = Math.Round(PT(IR).INST.pEXToperational, MyI.RoundF + 1)
                    r(20, I) = Math.Round(PT(IR).INST.StressCheckOperation, 3)
                    r(21, I) = Math.Round(PT(IR).Displacement.Z, MyI.RoundDX)
                    r(22, I) = Math.Round(PT(IR).P_FEM, MyI.RoundF)
                    r(23, I) = Math.Round(PT(IR).Mz_FEM, MyI.RoundM)
                    ' The equivalent stresses use two more decimals than MyI.RoundF.
                    r(24, I) = Math.Round(PT(IR).INST.se_Tresca, MyI.RoundF + 2)
                    r(25, I) = Math.Round(PT(IR).INST.se_VonMisceses, MyI.RoundF + 2)
                    r(26, I) = Math.Round(PT(IR).INST.se, MyI.RoundF + 2)

                Next


            End If
            Return r
        End Function
        ''' <summary>
        ''' Fills x with stations and y with the value chosen by TYPE, using the same codes 0 to 6
        ''' and field mapping as ReturnMaxVal. For example, TYPE 3 plots u, which matches uMax.
        ''' </summary>
        Sub ReturnResultXY(ByRef x() As Double, ByRef y() As Double, TYPE As Integer)

            Dim MAXINT As Integer
            MAXINT = PT.Count - 1
            ' ReDim without Preserve replaces the caller's arrays with PT.Count zeros, so a TYPE
            ' with no case returns all-zero arrays. An empty PT gives zero-length arrays.
            ReDim x(MAXINT)
            ReDim y(MAXINT)
            Select Case TYPE
                Case 0
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).pMAX
                    Next
                Case 1
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).uFluid
                    Next
                Case 2
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).sv
                    Next
                Case 3
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).u
                    Next
                Case 4
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).INST.TotalThrustToPoint
                    Next
                Case 5
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).SettlementDX
                    Next
                Case 6
                    For i = 0 To MAXINT
                        x(i) = PT(i).Station
                        y(i) = PT(i).pMIN
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Largest FEM axial value over the points. Negative values never count, so a list that is
        ''' all negative or empty returns 0.
        ''' </summary>
        Function ReturnMaxAxialOperational() As Double
            ReturnMaxAxialOperational = 0
            For Each p In PT
                ReturnMaxAxialOperational = Math.Max(ReturnMaxAxialOperational, p.P_FEM)
            Next
        End Function
    End Class
    ''' <summary>
    ''' Holds the results at one station. Station is the x value for plots, and PT.Z is the
    ''' elevation used by ELmaxStartEnd and the tables.
    ''' </summary>
    Public Class HYDfractureResultPoint
        Public PT As New Node3D
        Public Station As Double
        Public sv As Double
        Public sh As Double
        Public RpMax As Double
        Public u As Double
        Public G As Double
        Public E As Double
        Public Ro As Double
        Public SoilIndex As Integer
        Public pInternal As Double
        Public FR As Double
        Public c As Double
        Public uFluid As Double
        Public pMAX As Double
        Public pALLOW As Double
        Public pMIN As Double
        Public ELground As Double
        Public ELW As Double
        Public Rpipe As Double
        Public INST As New HDDinstallResultPoint
        ''' <summary>
        ''' Source of the stage SettlementMax and of plot code 5.
        ''' </summary>
        Public SettlementDX As Double
        Public Temperature_Install As Double
        Public Temperature_Operate As Double
        ''' <summary>
        ''' Its vector length feeds DisplacementMAXDX, and its Z component fills table column 21.
        ''' </summary>
        Public Displacement As New Node3D
        Public DisplacementFEM As New Node3D
        Public SVE_FEM As Double = 0 'KPa
        Public u_FEM As Double = 0
        ''' <summary>
        ''' Mz_FEM and Mx_FEM are combined into a resultant in ReturnMaxMoment, while the complete
        ''' table shows only Mz_FEM.
        ''' </summary>
        Public Mz_FEM As Double = 0
        Public Mx_FEM As Double = 0

        Public P_FEM As Double = 0 'kN

    End Class
    ''' <summary>
    ''' Holds the per-point installation and operation values. Its stress checks, thrust, radii,
    ''' external pressures and equivalent stresses feed the stage maxima and the complete table.
    ''' </summary>
    Public Class HDDinstallResultPoint '√
        Public PTS As New List(Of HDDinstallResultSoilPoint) 'punti lungo lo spessore della sezione carico equivalente mare


        Public TORQUE As Double '√
        Public FaceThrust As Double
        Public SideResistance As Double '√
        ''' <summary>
        ''' Read as the stage PullForceMax, plot code 4, and the Pull column.
        ''' </summary>
        Public TotalThrustToPoint As Double
        Public pEXT As Double
        Public pEXToperational As Double

        Public DragPointResistance As Double
        Public HydrokineticResistance As Double
        Public sectionWeight As Double
        Public sectionUplift As Double
        Public sectionWeightForce As Double

        Public CurveRadius As Double = 0
        Public CurveRadiusVertical As Double = 0
        Public CurveRadiusHorizontal As Double = 0
        Public BendingStress As Double = 0
        Public q As Double = 0
        Public BendingStressOperational As Double = 0
        Public AxialStress As Double = 0
        Public PallowAxial As Double = 0
        Public AxialStressOperational As Double = 0
        Public AxialStressTemperature As Double = 0
        ''' <summary>
        ''' The two stress checks are compared as ratios by SetMaxValues and
        ''' ReturnMaxStressCheckPoint, and shown rounded to 3 decimals in the tables.
        ''' </summary>
        Public StressCheckInstallation As Double = 0
        Public StressCheckOperation As Double = 0
        Public StressCheckANSI_OPER As Double = 0
        Public StressCheckCEPA As Double = 0
        Public StressCheckMax As Double = 0


        Public AlphaVRAD As Double


        'Buckling

        Public BoyantDeflection_Install As Double = 0
        Public DeflectionReissner_Install As Double = 0
        Public OvalityCompensationFactor_Install As Double = 0
        Public OvalityTotal_Install As Double = 0
        Public PC_critical_Install_ULT As Double = 0
        Public PC_critical_Install_ALL As Double = 0
        Public OvalityTotal_Oper As Double = 0
        Public PC_critical_Oper_ULT As Double = 0
        Public PC_critical_Oper_ALL As Double = 0
        Public se_Tresca As Double = 0
        Public se_VonMisceses As Double = 0
        Public se As Double = 0

        ''' <summary>
        ''' Largest Pe over the section soil points. An empty PTS list, or one whose values are all
        ''' negative, returns 0.
        ''' </summary>
        Public Function ReturnPe() As Double
            ReturnPe = 0
            For Each p In PTS
                ReturnPe = Math.Max(ReturnPe, p.Pe)
            Next
        End Function
    End Class
    Public Class HDDinstallResultSoilPoint '√
        Public SL As New Soil(False)
        Public sve As Double
        ''' <summary>
        ''' Expected to hold one of the three Location constants declared below.
        ''' </summary>
        Public Location As Integer 'center, top, bot
        Public Const Location_Center As Integer = 0
        Public Const Location_TOP As Integer = 1
        Public Const Location_BOT As Integer = 2
        Public Ko As Double '√
        Public Pe As Double
        Public sideResistanceCenter As Double = 0
        Public sideResistanceTop As Double = 0
    End Class
End Module
End Namespace
