Option Strict Off
Option Explicit On

Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

#Region "Model: SoilNail"
    ''' <summary>
    ''' SoilNails: location and calculations
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class SoilNail
        Public Name As String
        ''' <summary>
        ''' index in the list of tiebacks, used for search of tieback properties
        ''' </summary>
        ''' <remarks></remarks>
        Public TiebackIndex As Integer

        Public Ltotal As Double         ' total length of soil nail
        Public Lfree As Double          ' free length of soil nail
        Public Lfix As Double           ' fixed (bonded) length of soil nail
        Public Angle As Double          ' angle (iclination of soil nail measured from horizon)
        Public AnglePlate As Double     'angle between soil nail and plate
        Public S As Double              ' horizontal spacing
        Public IsPermanent As Boolean   ' temporary or permanent
        Public ExamineInternal As Boolean
        Public IncludeShear As Boolean
        Public X As Double              'JOINT location IN THE SOIL - Top
        Public Z As Double              'JOINT location IN THE SOIL - Top
        Public X1 As Double             ' tip coordinate
        Public Z1 As Double             ' tip coordinate
        Public X2 As Double             ' end coordinate
        Public Z2 As Double             ' end coordinate
        Public nDIV As Double           ' Amount of load couples used to define the Distributed (developed tension due to evaluated failure plane intersection)
        Public DL As Double
        Public IsActive() As Boolean ' 1D array of soil-nail states

        Public UseCapacityLoss() As Boolean
        Public UsePercentageLoss As Boolean     'If UsePercentageLoss=True than USE Percentage loss rather than Capacity loss
        Public CapLoss() As Double
        Public Tcorroded() As Double
        Public UseCustomCap() As Boolean
        Public CustomCap() As Double
        Public Fx() As Double
        Public FxMAX() As Double
        Public Tc(,) As Double
        Public Tshear() As Double                ' boundary shear
        Public TshearMax() As Double             ' boundary shear
        Public XintShear() As Double             ' soil continuity at the bearing plate
        Public ZintShear() As Double             ' soil continuity at the bearing plate
        Public IintShear() As Double
        Public XintShearMAX() As Double          ' soil continuity at the bearing plate MAX
        Public ZintShearMAX() As Double          ' soil continuity at the bearing plate MAX
        Public IintShearMAX() As Double
        Public DRside() As Integer
        Public IxxCalc() As Double               ' Calculated moment of inertia of the element
        Public SxxCalc() As Double               ' Calculated Section Modulus of the element

        Public Fhead() As Double
        Public StressCheck() As Double
        Public StressCheckGEO() As Double
        Public StressCheckSTR() As Double
        Public StressCheckSTRV() As Double
        Public Pall() As Double                  'IF Tallow=ON --> Ca = Pall
        Public Pult() As Double                  'IF Tallow=ON --> Cu = Pult
        'IF Tallow=OFF --> Ca = Tallow; Cu=Ocr * Pult
        Public PallSTR() As Double               'IF Tallow=ON --> Pall for structural elements
        Public PallGEO() As Double               'IF Tallow=ON --> Pall for geotechnical elements
        Public PultSTR() As Double
        Public PultSTRV() As Double
        Public MultSRT() As Double
        Public PultGEO() As Double
        Public FS_GEO() As Double
        'Bearing Plate Support data
        Public ConnectToFacing As Boolean
        Public FacingIndex As Integer
        Public UsePlate As Boolean
        Public PlateIndex As Integer
        Public PlateBearingStrengthGEO() As Double
        Public PlateBearingStrengthSTR() As Double
        Public PlateBendingStrength() As Double
        Public PlateBendingM() As Double
        Public PlateRATM() As Double
        Public PlateRATP() As Double
        Public PlatePositionOption As Integer
        Public PlateConnectOffset As Double
        Public PlateConnectPosition As Dpoint
        Public PlateUseUserStrength As Boolean
        Public PlateUserStrength As Double
        Public PlatePunchingPerimeter() As Double
        Public PlatePunchingArea() As Double
        Public PlatePunchingDistance() As Double

        '''---------------------------------------------------------------------------------------
        ''' <summary>
        ''' Reads the soil nails parameters from modified string received from the MSE for geotechnical analyses
        ''' </summary>
        ''' <param name="n"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        '''---------------------------------------------------------------------------------------
        Public Sub FromString(ByRef n As Integer, ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double)
            Dim NoST As Integer
            Dim I As Integer
            Me.Name = GetTextToCharNew(e, n)
            Me.TiebackIndex = GetTextToCharNew(e, n, DIVS, True)
            Me.Ltotal = GetTextToCharNew(e, n, DIVS, True)
            Me.Lfree = GetTextToCharNew(e, n, DIVS, True)
            Me.Lfix = GetTextToCharNew(e, n, DIVS, True)
            Me.Angle = GetTextToCharNew(e, n, DIVS, True)
            Me.S = GetTextToCharNew(e, n, DIVS, True)
            Me.IsPermanent = GetTextToCharNew(e, n, DIVS, True)
            Me.ExamineInternal = GetTextToCharNew(e, n, DIVS, True)
            Me.IncludeShear = GetTextToCharNew(e, n, DIVS, True)
            Me.X = GetTextToCharNew(e, n, DIVS, True)
            Me.Z = GetTextToCharNew(e, n, DIVS, True)
            Me.X1 = GetTextToCharNew(e, n, DIVS, True)
            Me.Z1 = GetTextToCharNew(e, n, DIVS, True)
            Me.X2 = GetTextToCharNew(e, n, DIVS, True)
            Me.Z2 = GetTextToCharNew(e, n, DIVS, True)
            Me.nDIV = GetTextToCharNew(e, n, DIVS, True)
            Me.DL = GetTextToCharNew(e, n)

            ' Fields are read in a fixed order and n advances past each one. Fields added in later
            ' file versions are read only when MyVER reaches the version that introduced them.
            ' 08.159 is the number 8.159.
            If MyVER >= 08.159 Then
                UsePercentageLoss = GetTextToCharNew(e, n)
            Else
                UsePercentageLoss = False
            End If

            If MyVER >= 08.191 Then
                AnglePlate = GetTextToCharNew(e, n)
            Else
                ' Files saved before 8.191 have no plate angle, so the plate is taken as
                ' perpendicular to the nail.
                AnglePlate = Angle + 90
            End If

            NoST = GetTextToCharNew(e, n)
            Me.RedimInputParameters(NoST)
            ' NoST is the upper bound, not a count, so NoST + 1 stage records are read (0..NoST
            ' inclusive).
            For I = 0 To NoST
                Me.IsActive(I) = GetTextToCharNew(e, n, DIVS, True)
                Me.UseCapacityLoss(I) = GetTextToCharNew(e, n, DIVS, True)
                Me.CapLoss(I) = GetTextToCharNew(e, n, DIVS, True)
                Me.Tcorroded(I) = GetTextToCharNew(e, n, DIVS, True)
                Me.UseCustomCap(I) = GetTextToCharNew(e, n, DIVS, True)
                ' The last value of each stage record ends at a carriage return rather than at
                ' DIVS, so each stage must end its own line in the saved text.
                Me.CustomCap(I) = GetTextToCharNew(e, n, ControlChars.Cr)
            Next


            If MyVER >= 9.04 Then
                Me.UsePlate = GetTextToCharNew(e, n, DIVS, True)
                Me.PlateIndex = GetTextToCharNew(e, n, DIVS, True)
                Me.PlatePositionOption = GetTextToCharNew(e, n, DIVS, True)
                Me.PlateConnectOffset = GetTextToCharNew(e, n, DIVS, True)
                Me.PlateUseUserStrength = GetTextToCharNew(e, n, DIVS, True)
                Me.PlateUserStrength = GetTextToCharNew(e, n)
                Me.PlateConnectPosition.X = Me.X
                Me.PlateConnectPosition.Y = Me.Z
            Else
                Me.UsePlate = True
                Me.PlateIndex = 0
                Me.PlatePositionOption = 1
                Me.PlateConnectOffset = 0.0
                Me.PlateUseUserStrength = False
                Me.PlateUserStrength = 0.0
                Me.PlateConnectPosition.X = Me.X
                Me.PlateConnectPosition.Y = Me.Z
            End If

            ' From 9.041 on, the plate position read here replaces the nail-head default set
            ' above. Older files never assign ConnectToFacing or FacingIndex here.
            If MyVER >= 9.041 Then
                Me.PlateConnectPosition.X = GetTextToCharNew(e, n, DIVS, True)
                Me.PlateConnectPosition.Y = GetTextToCharNew(e, n, DIVS, True)
                Me.ConnectToFacing = GetTextToCharNew(e, n, DIVS, True)
                Me.FacingIndex = GetTextToCharNew(e, n)
            End If

        End Sub
        ''' <summary>
        ''' To Copy the values of one tieback to another one
        ''' </summary>
        ''' <param name="S2"></param>
        ''' <remarks></remarks>
        Public Sub Copy(ByRef S2 As SoilNail)
            Dim S As Integer
            S2.Name = Me.Name
            S2.TiebackIndex = Me.TiebackIndex
            S2.Ltotal = Me.Ltotal
            S2.Lfree = Me.Lfree
            S2.Lfix = Me.Lfix
            S2.Angle = Me.Angle
            S2.IsPermanent = Me.IsPermanent
            S2.ExamineInternal = Me.ExamineInternal
            S2.IncludeShear = Me.IncludeShear
            S2.X = Me.X
            S2.Z = Me.Z
            S2.X1 = Me.X1
            S2.Z1 = Me.Z1
            S2.X2 = Me.X2
            S2.Z2 = Me.Z2
            S2.nDIV = Me.nDIV
            S2.DL = Me.DL
            S2.S = Me.S
            S2.AnglePlate = Me.AnglePlate
            S2.UsePercentageLoss = Me.UsePercentageLoss


            S2.UsePlate = Me.UsePlate
            S2.PlateIndex = Me.PlateIndex
            S2.PlatePositionOption = Me.PlatePositionOption
            S2.PlateConnectOffset = Me.PlateConnectOffset
            S2.PlateUseUserStrength = Me.PlateUseUserStrength
            S2.PlateUserStrength = Me.PlateUserStrength
            S2.PlateConnectPosition = Me.PlateConnectPosition
            S2.ConnectToFacing = Me.ConnectToFacing
            S2.FacingIndex = Me.FacingIndex
            ' The stage count is taken from the source's IsActive, which must already be
            ' allocated.
            Dim NoST As Integer = UBound(Me.IsActive)
            S2.RedimInputParameters(NoST)
            ' Results are re-dimensioned without Preserve, so the copy holds zeroed results for
            ' the source's stage count. No results are carried over from the source.
            S2.ResetResults(NoST)
            For S = 0 To NoST
                S2.IsActive(S) = Me.IsActive(S)
                S2.UseCapacityLoss(S) = Me.UseCapacityLoss(S)
                S2.CapLoss(S) = Me.CapLoss(S)
                S2.Tcorroded(S) = Me.Tcorroded(S)
                S2.UseCustomCap(S) = Me.UseCustomCap(S)
                S2.CustomCap(S) = Me.CustomCap(S)
            Next S

        End Sub
        ''' <summary>
        ''' Copy a list of soil nails
        ''' </summary>
        ''' <param name="S1"></param>
        ''' <param name="S2"></param>
        ''' <remarks></remarks>
        Public Overloads Shared Sub CopyList(ByRef S1 As List(Of SoilNail), ByRef S2 As List(Of SoilNail))
            ' The target list is emptied first. Each entry then gets a new SoilNail, so the two
            ' lists never share nail objects.
            S2.Clear()
            For Each SN As SoilNail In S1
                Dim copy As SoilNail = New SoilNail()
                SN.Copy(copy)
                S2.Add(copy)
            Next
        End Sub
        ''' <summary>
        ''' Redimension the soil nail input
        ''' </summary>
        ''' <param name="nST"></param>
        ''' <remarks></remarks>
        Public Overloads Sub RedimInputParameters(ByVal nST As Integer)
            ' Preserve keeps the existing stage values. Growing appends False or 0 entries, and
            ' shrinking drops the last stages. nST is the upper bound, so there are nST + 1
            ' stages.
            ReDim Preserve Me.IsActive(nST)
            ReDim Preserve Me.CustomCap(nST)
            ReDim Preserve Me.CapLoss(nST)
            ReDim Preserve Me.Tcorroded(nST)
            ReDim Preserve Me.UseCapacityLoss(nST)
            ReDim Preserve Me.UseCustomCap(nST)
        End Sub

        ''' <summary>
        ''' Reset tieback Results array
        ''' </summary>
        ''' <param name="Nst"></param>
        ''' <remarks></remarks>
        Public Sub ResetResults(ByVal Nst As Integer)
            ' Every result array is re-allocated with upper bound Nst, which discards previous
            ' values. Tc holds 5 rows (0..4) per stage.
            ReDim Fx(Nst)
            ReDim FxMAX(Nst)
            ReDim Fhead(Nst)
            ReDim IxxCalc(Nst)
            ReDim SxxCalc(Nst)
            ReDim Tc(4, Nst)
            ReDim Tshear(Nst)
            ReDim TshearMax(Nst)
            ReDim XintShear(Nst)
            ReDim ZintShear(Nst)
            ReDim IintShear(Nst)
            ReDim XintShearMAX(Nst)
            ReDim ZintShearMAX(Nst)
            ReDim IintShearMAX(Nst)
            ReDim DRside(Nst)
            ReDim StressCheck(Nst)
            ReDim StressCheckGEO(Nst)
            ReDim StressCheckSTR(Nst)
            ReDim StressCheckSTRV(Nst)
            ReDim Pall(Nst)
            ReDim Pult(Nst)
            ReDim PallSTR(Nst)
            ReDim PallGEO(Nst)
            ReDim PultSTR(Nst)
            ReDim PultGEO(Nst)
            ReDim FS_GEO(Nst)
            ReDim PultSTRV(Nst)
            ReDim MultSRT(Nst)
            ReDim PlateBearingStrengthGEO(Nst)
            ReDim PlateBearingStrengthSTR(Nst)
            ReDim PlateBendingM(Nst)
            ReDim PlateBendingStrength(Nst)
            ReDim PlateRATM(Nst)
            ReDim PlateRATP(Nst)
            ReDim PlatePunchingArea(Nst)
            ReDim PlatePunchingDistance(Nst)
            ReDim PlatePunchingPerimeter(Nst)
        End Sub

        ''' <summary>
        ''' Set active from stage MyN1 to MyN2
        ''' </summary>
        ''' <param name="MyN1"></param>
        ''' <param name="MyN2"></param>
        ''' <param name="StateB"></param>
        ''' <param name="OptionSetAllB"></param>
        ''' <remarks></remarks>
        Public Sub SetActiveFrom(ByVal MyN1 As Integer, ByVal MyN2 As Integer, ByRef StateB As Boolean, ByVal OptionSetAllB As Boolean)
            ' The range is inclusive. OptionSetAllB overrides MyN1 and MyN2 to cover every stage.
            If OptionSetAllB Then MyN1 = 0 : MyN2 = UBound(Me.IsActive)
            Try
                ' An index outside IsActive ends the loop silently, and entries set before it stay
                ' changed.
                For S As Integer = MyN1 To MyN2
                    Me.IsActive(S) = StateB
                Next S
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Add analysis stage (adds a value to the arrays of input variables)
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub AddStage()
            Dim S As Integer
            ' The new last stage starts as a copy of the previous last stage. Example: bounds 0..3
            ' become 0..4, and stage 4 copies stage 3.
            Dim NoST As Integer = UBound(Me.IsActive) + 1
            Me.RedimInputParameters(NoST)
            S = NoST - 1
            Me.CopyStageInput(S, NoST)
        End Sub

        ''' <summary>
        ''' Delete analysis stage
        ''' </summary>
        ''' <param name="nDEL"></param>
        ''' <remarks></remarks>
        Public Sub DeleteStage(ByRef nDEL As Integer)
            Dim MyUB As Integer
            Array_RemoveItem(Me.IsActive, nDEL)
            Array_RemoveItem(Me.CustomCap, nDEL)
            Array_RemoveItem(Me.UseCustomCap, nDEL)
            Array_RemoveItem(Me.CapLoss, nDEL)
            Array_RemoveItem(Me.UseCapacityLoss, nDEL)
            Array_RemoveItem(Me.Tcorroded, nDEL)
            ' The other per-stage arrays are trimmed to IsActive's bound, so all six stay the same
            ' length after the removal.
            MyUB = UBound(Me.IsActive)
            ReDim Preserve Me.CustomCap(MyUB)
            ReDim Preserve Me.CapLoss(MyUB)
            ReDim Preserve Me.UseCapacityLoss(MyUB)
            ReDim Preserve Me.Tcorroded(MyUB)
            ReDim Preserve Me.UseCustomCap(MyUB)
        End Sub

        ''' <summary>
        ''' Insert analysis stage into stage #s (iST)
        ''' </summary>
        ''' <param name="iST"></param>
        ''' <remarks></remarks>
        Public Sub InsertStage(ByRef iST As Integer)
            Dim I, S As Integer
            ' The stage is appended first so that the upward shift below has room at the top.
            AddStage()
            S = UBound(Me.IsActive)
            Try
                ' Stages are shifted up one place from the top down, so each value is copied
                ' before it is overwritten. The inserted stage iST keeps its old values and so
                ' starts as a duplicate of the stage that was there. Example: bounds 0..3 with iST
                ' = 1 become 0..4, with 3→4, 2→3 and 1→2, and stages 1 and 2 end up equal. If iST
                ' is at or past the last stage, nothing moves.
                For I = S To iST + 1 Step -1
                    CopyStageInput(I - 1, I)
                Next I
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Copy Stage Input from stage #s MyN1 to stage #s MyN2
        ''' </summary>
        ''' <param name="MyN1"></param>
        ''' <param name="MyN2"></param>
        ''' <remarks></remarks>
        Public Sub CopyStageInput(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            ' Only the input arrays are copied, not results. Both indices must lie within the
            ' current stage bounds.
            Me.IsActive(MyN2) = Me.IsActive(MyN1)
            Me.CustomCap(MyN2) = Me.CustomCap(MyN1)
            Me.CapLoss(MyN2) = Me.CapLoss(MyN1)
            Me.UseCapacityLoss(MyN2) = Me.UseCapacityLoss(MyN1)
            Me.UseCustomCap(MyN2) = Me.UseCustomCap(MyN1)
            Me.Tcorroded(MyN2) = Me.Tcorroded(MyN1)
        End Sub

        ''' <summary>
        ''' Calculates the length of the soil nail
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CalcLtotal() As Double
            ' The length is measured from the head (X, Z) to the end point (X2, Z2), not to the
            ' tip (X1, Z1). Example: offsets 3 and 4 give 5.
            Return Math.Sqrt((X - X2) ^ 2 + (Z - Z2) ^ 2)
        End Function
        ''' <summary>
        ''' Calculates the angle of the soil nail
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetAngle()
            ' Acos of the horizontal offset over the stored Ltotal gives degrees in 0..180, and
            ' the sign of Z − Z2 plays no part, so nails rising or falling by the same slope get
            ' the same Angle. Ltotal must already be set, because this does not call CalcLtotal;
            ' an Ltotal of zero yields NaN. Example: X − X2 = 3 and Ltotal = 5 give Acos(0.6) =
            ' 53.130 after rounding to 3 decimals.
            Angle = Math.Acos((X - X2) / Ltotal)
            Angle *= 180 / Math.PI
            Angle = Math.Round(Angle, 3)
        End Sub

    End Class
#End Region
End Module
End Namespace
