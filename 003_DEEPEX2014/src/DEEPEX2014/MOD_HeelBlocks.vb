' Works out, stores and draws heel blocks, the trapezoidal concrete blocks that raker supports
' bear on. A block's corner points come from X, Z and its widths and height. Its per-stage
' activity flags and results are arrays kept at the same length by the stage add, insert and
' delete routines. HeelBlocks_Analyze runs HeelBlock.Analyze for each block and stage: the
' connected rakers' forces are checked against Rankine earth pressures and base friction, giving
' RATX, and the largest RATX feeds the colour of the drawing. Blocks and their results are written
' and read as delimiter-joined text lines, directly or inside an XML element.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
''' <summary>
''' Heel blocks: concrete blocks at the ground in front of a wall that take the thrust of rakers.
''' A block is a trapezoid centred on X with its top at Z (Btop wide at the top, Bbot at the bottom,
''' Height deep). Continuous blocks are worked per unit length of wall; discrete ones are Width long
''' at spacing S, with a 3D passive width of 2 PassiveHeffect Height + Width (no more than S).
''' </summary>
Public Module MOD_HeelBlocks
    ''' <summary>Stability results of one heel block at one stage (forces per block).</summary>
    Public Class HeelBlockResult
        ''' <summary>
        ''' Sum over the connected rakers of each raker's horizontal component; its sign comes from
        ''' which side of the support head the raker tip lies.
        ''' </summary>
        Public FactX As Double          ' horizontal raker force on the block, + to the right
        Public FactZ As Double          ' vertical raker force, + downwards
        ''' <summary>
        ''' Active (Ract) and passive (Rpass) resistances on each side of the block, per block (the
        ''' active ones times Lblock, the passive ones times Spass); the _DES copies are after the
        ''' factors of safety.
        ''' </summary>
        Public Ract_Xleft, Ract_Xright, Rpass_Xleft, Rpass_Xright As Double
        Public Ract_Xleft_DES, Ract_Xright_DES, Rpass_Xleft_DES, Rpass_Xright_DES As Double
        ''' <summary>
        ''' Base sliding resistance from friction and adhesion; Tbase_DES is it over FS_PASS.
        ''' </summary>
        Public Tbase, Tbase_DES As Double
        Public FwaterBottom, Wnet As Double
        Public Rnet As Double           ' net horizontal driving force, signed as FactX
        ''' <summary>
        ''' Set to 99 when there is no resistance but there is driving force, and to 0 when both are
        ''' zero.
        ''' </summary>
        Public RATX As Double           ' horizontal driving / design horizontal resistance
        Public FS_ACT As Double = 1.0
        Public FS_PASS As Double = 1.0
        Public tempCalcS As String = ""
        ''' <summary>
        ''' Writes the 18 numbers in the order FromLine reads them back, so the two lists must
        ''' change together; each Double becomes text through the implicit conversion.
        ''' </summary>
        Public Function ToLine(ByVal D As String) As String
            Return String.Join(D, New String() {FactX, FactZ, Ract_Xleft, Ract_Xright, Rpass_Xleft, Rpass_Xright, Ract_Xleft_DES, Ract_Xright_DES,
                Rpass_Xleft_DES, Rpass_Xright_DES, Tbase, Tbase_DES, FwaterBottom, Wnet, Rnet, RATX, FS_ACT, FS_PASS})
        End Function
        ''' <summary>
        ''' Missing or unparsable fields stay 0, and this includes FS_ACT and FS_PASS, which then
        ''' read back as 0 rather than their 1.0 defaults.
        ''' </summary>
        Public Sub FromLine(ByVal s As String, ByVal D As String)
            Dim v() As String = s.Split(New String() {D}, StringSplitOptions.None)
            ' 18 slots match the 18 values ToLine writes; a longer line has its extra fields
            ' ignored.
            Dim a(17) As Double
            For i As Integer = 0 To Math.Min(17, v.Length - 1)
                Double.TryParse(v(i), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, a(i))
            Next
            FactX = a(0) : FactZ = a(1) : Ract_Xleft = a(2) : Ract_Xright = a(3) : Rpass_Xleft = a(4) : Rpass_Xright = a(5)
            Ract_Xleft_DES = a(6) : Ract_Xright_DES = a(7) : Rpass_Xleft_DES = a(8) : Rpass_Xright_DES = a(9)
            Tbase = a(10) : Tbase_DES = a(11) : FwaterBottom = a(12) : Wnet = a(13) : Rnet = a(14) : RATX = a(15) : FS_ACT = a(16) : FS_PASS = a(17)
        End Sub
    End Class

    ''' <summary>
    ''' One heel block: geometry, soil interaction factors, per-stage activity and results, and the
    ''' screen path used for picking.
    ''' </summary>
    Public Class HeelBlock
        Public Name As String = " "
        Public TAG As String = ""
        Public X As Double
        Public Z As Double
        Public Btop As Double = 1.0
        Public Bbot As Double = 1.0
        Public Height As Double = 1.0
        ''' <summary>
        ''' Continuous blocks ignore Width and S in the force sums (Lblock, Sblock and Spass return
        ''' 1 for them).
        ''' </summary>
        Public Width As Double = 1.0            ' length L of a discrete block
        Public S As Double = 1.0                ' spacing of discrete blocks
        Public IsContinuous As Boolean = True
        Public LookLeft As Boolean = True       ' passive side is the left side
        Public Cadh As Double = 0.5             ' base adhesion ratio (0 to 1) on the soil cohesion
        Public DFRP As Double = 0.667           ' base-soil friction ratio (0 to 1) on tan(phi)
        Public PassiveHeffect As Double = 1.0   ' 3D wedge factor m3
        Public ConcIndex As Integer
        ''' <summary>
        ''' IsActive and MyResults are indexed by stage and kept the same length; HeelBlocks_Analyze
        ''' resizes MyResults when they differ.
        ''' </summary>
        Public IsActive() As Boolean
        Public MyResults() As HeelBlockResult
        Public Points() As PointF
        Public MyDetect As New DetectionPath(0, 0, 0, 0)
        ''' <summary>
        ''' Largest RATX of this block over its stages; RATXmaxGlobal is the largest over this block
        ''' and its counterpart passed to SetGlobalEnvelope.
        ''' </summary>
        Public RATXmax As Double
        Public RATXmaxGlobal As Double

        Public Sub New()
            ' Sizes the stage arrays to stage 0 only and builds the corner points, so Draw and
            ' Analyze have arrays to index.
            ResetStages(0)
            ResetPoints()
        End Sub
        ''' <summary>HasStagesB tells that the section has stages after stage 0; the caller sizes them with ResetStages.</summary>
        Public Sub New(ByVal HasStagesB As Boolean, Optional ByVal TAGin As Object = Nothing)
            ' Tags arrive as Object and are stored as text.
            Me.New()
            If TAGin IsNot Nothing Then TAG = CStr(TAGin)
        End Sub

        Public Sub SetDefault(ByRef MyI As ProjectInformation)
            ' UnitSystem 1 is US customary, so the defaults there are in feet; the other branch
            ' uses metres.
            If MyI.UnitSystem = 1 Then
                Btop = 10 : Bbot = 8 : Height = 8 : Width = 10 : S = 20
            Else
                Btop = 3 : Bbot = 2.5 : Height = 2.5 : Width = 3 : S = 6
            End If
            Cadh = 0.5 : DFRP = 0.667 : PassiveHeffect = 1.5
            IsContinuous = True
            ResetPoints()
        End Sub
        ''' <summary>Corners: 0 top-left, 1 top-right, 2 bottom-right, 3 bottom-left.</summary>
        Public Sub ResetPoints()
            ' Z is the top and elevations grow upward, so the bottom corners sit at Z - Height; a
            ' change to X, Z or a width needs this call to move the drawing and the raker face.
            ReDim Points(3)
            Points(0) = New PointF(CSng(X - Btop / 2), CSng(Z))
            Points(1) = New PointF(CSng(X + Btop / 2), CSng(Z))
            Points(2) = New PointF(CSng(X + Bbot / 2), CSng(Z - Height))
            Points(3) = New PointF(CSng(X - Bbot / 2), CSng(Z - Height))
        End Sub
        Public Sub ResetStages(ByVal nST As Integer)
            ' Replaces both arrays with fresh ones; earlier activity flags and results are lost.
            ReDim IsActive(nST)
            ResetResults(nST)
        End Sub
        Public Sub ResetResults(ByVal nST As Integer)
            ReDim MyResults(nST)
            For i As Integer = 0 To nST
                MyResults(i) = New HeelBlockResult
            Next
            RATXmax = 0
        End Sub
        ''' <summary>Inserts a stage at MyN that copies the activity of the stage before it.</summary>
        Public Sub InsertStage(ByVal MyN As Integer)
            ' n is the new last index; the loop shifts stages MyN..n-1 up one place to open slot
            ' MyN.
            Dim n As Integer = IsActive.GetUpperBound(0) + 1
            ReDim Preserve IsActive(n)
            ReDim Preserve MyResults(n)
            For i As Integer = n To MyN + 1 Step -1
                IsActive(i) = IsActive(i - 1)
                MyResults(i) = MyResults(i - 1)
            Next
            ' Stage 0 keeps the activity that the shift moved up into it, since there is no stage
            ' before it to copy.
            If MyN > 0 Then IsActive(MyN) = IsActive(MyN - 1)
            ' The inserted stage starts with empty results; the shifted results keep their
            ' objects.
            MyResults(MyN) = New HeelBlockResult
        End Sub
        Public Sub DeleteStage(ByVal MyN As Integer)
            Dim n As Integer = IsActive.GetUpperBound(0)
            ' A block always keeps at least stage 0, so deleting leaves one stage at least.
            If n < 1 Then Return
            For i As Integer = MyN To n - 1
                IsActive(i) = IsActive(i + 1)
                MyResults(i) = MyResults(i + 1)
            Next
            ReDim Preserve IsActive(n - 1)
            ReDim Preserve MyResults(n - 1)
        End Sub
        Public Sub CopyTo(ByRef H2 As HeelBlock)
            If H2 Is Nothing Then H2 = New HeelBlock
            H2.Name = Name : H2.TAG = TAG : H2.X = X : H2.Z = Z
            H2.Btop = Btop : H2.Bbot = Bbot : H2.Height = Height : H2.Width = Width : H2.S = S
            H2.IsContinuous = IsContinuous : H2.LookLeft = LookLeft
            H2.Cadh = Cadh : H2.DFRP = DFRP : H2.PassiveHeffect = PassiveHeffect : H2.ConcIndex = ConcIndex
            ' The flags are cloned so the two blocks do not share one array; results are not
            ' copied but reset to empty ones of the same count.
            H2.IsActive = CType(IsActive.Clone, Boolean())
            H2.ResetResults(IsActive.GetUpperBound(0))
            H2.ResetPoints()
        End Sub
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            X *= U.L : Z *= U.L : Btop *= U.L : Bbot *= U.L : Height *= U.L
            ' On a single-line If both statements are conditional, so Width and S are converted
            ' only for discrete blocks.
            If Not IsContinuous Then Width *= U.L : S *= U.L
            If DoRound Then
                X = Math.Round(X, U.rL) : Z = Math.Round(Z, U.rL)
                Btop = Math.Round(Btop, U.rL) : Bbot = Math.Round(Bbot, U.rL) : Height = Math.Round(Height, U.rL)
                Width = Math.Round(Width, U.rL) : S = Math.Round(S, U.rL)
            End If
            ResetPoints()
        End Sub

        ''' <summary>Length of block the forces act on: 1 for a continuous block, else Width.</summary>
        Public Function Lblock() As Double
            If IsContinuous Then Return 1.0
            Return Width
        End Function
        ''' <summary>Wall length served by the block: 1 for a continuous block, else S.</summary>
        Public Function Sblock() As Double
            If IsContinuous Then Return 1.0
            ' Taking the larger of S and Width keeps the served length at least the block length;
            ' e.g. Width 3, S 2 gives 3.
            Return Math.Max(S, Width)
        End Function
        ''' <summary>Passive width: 2 m3 H + L, limited to S (continuous: 1).</summary>
        Public Function Spass() As Double
            If IsContinuous Then Return 1.0
            ' E.g. m3 1.5, Height 2.5, Width 3: 2 x 1.5 x 2.5 + 3 = 10.5, limited by Sblock 6 to
            ' 6.
            Return Math.Min(2 * PassiveHeffect * Height + Width, Sblock())
        End Function

        ''' <summary>
        ''' Points the raker at the middle of the block face toward the wall: its tip lands there, so
        ''' Angle and Lfree are set from the support head (X, Z).
        ''' </summary>
        Public Sub ConnectRakerSupportToHeelBlock(ByRef SP As Support, ByRef MyI As ProjectInformation)
            ' Points are refreshed first because the face position below comes from the current X,
            ' Btop, Bbot and Height.
            ResetPoints()
            Dim faceX As Double
            If SP.X >= X Then
                ' (Btop + Bbot)/4 is half the mean width, which puts the point on the sloping face
                ' at mid height.
                faceX = X + (Btop + Bbot) / 4   ' right face, mid height
            Else
                faceX = X - (Btop + Bbot) / 4
            End If
            Dim faceZ As Double = Z - Height / 2
            Dim dxr As Double = SP.X - faceX
            Dim dzr As Double = SP.Z - faceZ
            Dim L As Double = Math.Sqrt(dxr * dxr + dzr * dzr)
            ' A support head exactly on the face point has no direction, so the support is left as
            ' it was.
            If L <= 0 Then Return
            SP.Lfree = L
            ' With this angle, Analyze finds tipX = SP.X - Lfree cos(Angle) equal to faceX, so the
            ' tip lies on the chosen side of the block.
            SP.Angle = Math.Atan2(dzr, dxr) * 180 / Math.PI
        End Sub

        ''' <summary>Soil at elevation zz from the boring (layers 1..N, each from its top EL down).</summary>
        Private Shared Function SoilAt(ByRef B As Boring, ByRef SL As List(Of Soil), ByVal zz As Double) As Soil
            ' With layers ordered from the top down, the loop ends on the deepest layer whose top
            ' is above zz, the layer that holds zz; a point above every layer falls back to layer
            ' 1.
            Dim L As Integer = 1
            For i As Integer = 1 To B.Nlayers()
                If zz < B.MyLayers(i).EL Then L = i
            Next
            Return SL(B.MyLayers(L).LayerIndx)
        End Function

        ''' <summary>
        ''' Rough spring stiffness of the passive wedge in front of the block: the average
        ''' unloading-reloading modulus (E rKur) over the block height, over the wedge length
        ''' H tan(45 + phi/2), times the passive width and per unit wall length.
        ''' </summary>
        Public Function EquivalentPassiveSoilStiffness(ByVal MyN As Integer, ByRef DS As DesignSection, ByRef B As Boring, ByRef SL As List(Of Soil),
                                                       ByRef sc As General_SoilCode, ByVal UseCustomLineMode As Boolean, ByRef P3 As Project3D_Deep) As Double
            Dim nP As Integer = 10
            Dim Eavg As Double = 0, phiAvg As Double = 0
            For i As Integer = 0 To nP - 1
                ' Samples the soil at the middle of each tenth of the block height, so layer
                ' changes within the block are averaged by thickness.
                Dim so As Soil = SoilAt(B, SL, Z - Height * (i + 0.5) / nP)
                Dim rk As Double = so.rKur
                ' An unset or negative reloading ratio counts as 1, so E is used as it stands.
                If rk <= 0 Then rk = 1
                Eavg += so.E * rk / nP
                phiAvg += so.FR / nP
            Next
            ' E.g. phi 30 gives tan(60 deg) = 1.732, the wedge length per unit height the modulus
            ' is divided by.
            Dim Lw As Double = Math.Tan((45 + phiAvg / 2) * Math.PI / 180)
            ' The width ratio Spass/Sblock spreads the block's stiffness over the wall length it
            ' serves; it is 1 for continuous blocks.
            Return Eavg / Lw * Spass() / Sblock()
        End Function

        ''' <summary>
        ''' Sliding check of the block at stage MyN under the rakers connected to it (Rankine earth
        ''' pressures with the soil at mid height of the block, ground at the block top).
        ''' </summary>
        Public Sub Analyze(ByVal MyN As Integer, ByVal Index As Integer, ByRef DS As DesignSection, ByRef SL As List(Of Soil), ByRef P3 As Project3D_Deep)
            Dim R As New HeelBlockResult
            ' The previous result is replaced even for an inactive stage, so inactive stages read
            ' as all zero.
            MyResults(MyN) = R
            If Not IsActive(MyN) Then Return
            Dim Lb As Double = Lblock(), Sb As Double = Sblock(), Sp As Double = Spass()
            ' raker forces (support forces are per unit length of wall)
            For Each sup As Support In DS.Supports
                If sup.IsConnectedToHeelBlock AndAlso sup.HeelBlockConnectionIndex = Index AndAlso sup.IsActive(MyN) Then
                    ' Support forces are per unit wall length, so times Sblock they become the
                    ' force carried by one block.
                    Dim F As Double = sup.Fx(MyN) * Sb
                    Dim a As Double = sup.Angle * Math.PI / 180
                    Dim tipX As Double = sup.X - sup.Lfree * Math.Cos(a)
                    ' The raker tip sits on the block; a tip left of the head pushes the block to
                    ' the left, giving a negative FactX.
                    Dim dirX As Double = If(tipX < sup.X, -1.0, 1.0)
                    R.FactX += dirX * Math.Abs(F * Math.Cos(a))
                    R.FactZ += F * Math.Sin(a)
                End If
            Next
            ' One soil, the one at mid height of the block, is used for the whole block below.
            Dim so As Soil = SoilAt(P3.Borings(DS.BoringIndex), SL, Z - Height / 2)
            Dim phi As Double = so.FR * Math.PI / 180
            Dim gs As Double = so.gt
            ' E.g. phi 30: Ka = tan(30 deg)^2 = 0.333 and Kp = 3; with g 18, H 2, c 0 that gives
            ' Pa = 12 and Pp = 108 per unit length.
            Dim Ka As Double = Math.Tan(Math.PI / 4 - phi / 2) ^ 2
            Dim Kp As Double = Math.Tan(Math.PI / 4 + phi / 2) ^ 2
            Dim H As Double = Height
            ' Cohesion can make the active thrust negative, so it is cut at zero.
            Dim Pa As Double = Math.Max(0, 0.5 * gs * H * H * Ka - 2 * so.c * H * Math.Sqrt(Ka))
            Dim Pp As Double = 0.5 * gs * H * H * Kp + 2 * so.c * H * Math.Sqrt(Kp)
            R.FS_ACT = 1.0
            ' The stage's heel block factor of safety divides both the passive and the base
            ' resistance; an unset value of 0 or less counts as 1.
            R.FS_PASS = DS.Staging(0).S(MyN).FS_RES_HeelBlocks
            If R.FS_PASS <= 0 Then R.FS_PASS = 1.0
            R.Ract_Xleft = Pa * Lb : R.Ract_Xright = Pa * Lb
            R.Rpass_Xleft = Pp * Sp : R.Rpass_Xright = Pp * Sp
            R.Ract_Xleft_DES = R.Ract_Xleft * R.FS_ACT : R.Ract_Xright_DES = R.Ract_Xright * R.FS_ACT
            R.Rpass_Xleft_DES = R.Rpass_Xleft / R.FS_PASS : R.Rpass_Xright_DES = R.Rpass_Xright / R.FS_PASS
            ' weight and uplift
            Dim gc As Double = 0
            Try
                ' A missing concrete entry leaves the unit weight 0, so the block then has no
                ' weight.
                gc = P3.Concrete(ConcIndex).g
            Catch ex As Exception
            End Try
            Dim W As Double = gc * (Btop + Bbot) / 2 * H * Lb
            Dim zw As Double = Double.MinValue
            Try
                ' With no water level found, zw stays at the smallest Double and the uplift below
                ' is 0.
                zw = DS.Water(0, MyN).Z
            Catch ex As Exception
            End Try
            ' Unit weight of water: 0.0624 kip/ft3 for US units, else 9.81 kN/m3.
            Dim gw As Double = If(DS.ProjectInfo.UnitSystem = 1, 0.0624, 9.81)
            ' Uplift acts on the base width Bbot under the head of water above the base at Z - H.
            R.FwaterBottom = gw * Math.Max(0, zw - (Z - H)) * Bbot * Lb
            R.Wnet = W - R.FwaterBottom
            ' A net upward load gives no friction instead of negative friction; adhesion on the
            ' base area is added either way.
            R.Tbase = Math.Max(0, R.Wnet + R.FactZ) * DFRP * Math.Tan(phi) + Cadh * so.c * Bbot * Lb
            R.Tbase_DES = R.Tbase / R.FS_PASS
            Dim drive, resist As Double
            ' A push to the right is driven also by the active thrust on the left face and
            ' resisted by the passive wedge on the right, and the other way round for a push to
            ' the left.
            If R.FactX >= 0 Then
                drive = R.FactX + R.Ract_Xleft_DES
                resist = R.Rpass_Xright_DES + R.Tbase_DES
            Else
                drive = -R.FactX + R.Ract_Xright_DES
                resist = R.Rpass_Xleft_DES + R.Tbase_DES
            End If
            ' Rnet carries the direction of the raker push; with FactX exactly 0 it is 0 and
            ' DrawResult draws nothing.
            R.Rnet = Math.Sign(R.FactX) * drive
            If resist > 0 Then R.RATX = drive / resist Else R.RATX = If(drive > 0, 99.0, 0.0)
            R.tempCalcS = "Ka= " & Math.Round(Ka, 3) & "  Kp= " & Math.Round(Kp, 3) & vbCrLf &
                "Ract= 0.5 g H^2 Ka - 2 c H Ka^0.5 (x L)= " & Math.Round(Pa * Lb, 2) & vbCrLf &
                "Rpass= (0.5 g H^2 Kp + 2 c H Kp^0.5) x Spass= " & Math.Round(Pp * Sp, 2) & ",  Spass= " & Math.Round(Sp, 3) & vbCrLf &
                "W= gc A L= " & Math.Round(W, 2) & ",  Wnet= W - Fwater= " & Math.Round(R.Wnet, 2) & vbCrLf &
                "tBase= (Wnet + FZ) DFRP tan(phi) + Cadh c Bbot L= " & Math.Round(R.Tbase, 2) & vbCrLf &
                "RATX= Drive / (Rpass/FS + tBase/FS)= " & Math.Round(drive, 2) & " / " & Math.Round(resist, 2) & " = " & Math.Round(R.RATX, 3)
            ' RATXmax only grows here, so HeelBlocks_Analyze zeroes it before the stage loop.
            RATXmax = Math.Max(RATXmax, R.RATX)
        End Sub

        ''' <summary>Table (column, row): row 0 headers, one row per active stage.</summary>
        Public Sub GenerateSummaryTable(ByRef C(,) As String, ByRef DS As DesignSection, ByRef MyI As ProjectInformation)
            Dim rows As New List(Of Integer)
            For i As Integer = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) Then rows.Add(i)
            Next
            ' Columns 0..9 and row 0 for headers, then one row per active stage.
            ReDim C(9, rows.Count)
            Dim hd() As String = {"Stage", "FX (" & MyI.UnitF & ")", "FZ (" & MyI.UnitF & ")", "Wnet", "tBase", "RactL", "RactR", "RpassL", "RpassR", "RATX"}
            For j As Integer = 0 To 9 : C(j, 0) = hd(j) : Next
            For k As Integer = 0 To rows.Count - 1
                Dim i As Integer = rows(k)
                Dim R As HeelBlockResult = MyResults(i)
                Dim nm As String = CStr(i)
                Try
                    nm = DS.Staging(0).S(i).Name
                Catch ex As Exception
                End Try
                Dim v() As Double = {R.FactX, R.FactZ, R.Wnet, R.Tbase, R.Ract_Xleft, R.Ract_Xright, R.Rpass_Xleft, R.Rpass_Xright, R.RATX}
                C(0, k + 1) = nm
                ' RATX is rounded to 3 decimals, the forces to 1.
                For j As Integer = 0 To 8 : C(j + 1, k + 1) = CStr(Math.Round(v(j), If(j = 8, 3, 1))) : Next
            Next
        End Sub
        ''' <summary>Table (column, row) of the largest RATX of every block.</summary>
        Public Sub GenerateSummaryTableAllBlocks(ByRef C(,) As String, ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef L As List(Of HeelBlock))
            ReDim C(3, L.Count)
            C(0, 0) = "Heelblock" : C(1, 0) = "Name" : C(2, 0) = "Stage" : C(3, 0) = "RATX max"
            For k As Integer = 0 To L.Count - 1
                Dim iMax As Integer = 0
                Dim rMax As Double = 0
                ' rMax starts at 0, so a block with no positive RATX reports stage 0 and 0.
                For i As Integer = 0 To L(k).MyResults.GetUpperBound(0)
                    If L(k).IsActive(i) AndAlso L(k).MyResults(i).RATX > rMax Then rMax = L(k).MyResults(i).RATX : iMax = i
                Next
                C(0, k + 1) = CStr(k) : C(1, k + 1) = L(k).Name
                C(2, k + 1) = CStr(iMax) : C(3, k + 1) = CStr(Math.Round(rMax, 3))
            Next
        End Sub
        ''' <summary>
        ''' Blocks are paired by list position; each pair gets the largest of both current and both
        ''' earlier global maxima, so the global value never drops across calls.
        ''' </summary>
        Public Shared Sub SetGlobalEnvelope(ByRef L1 As List(Of HeelBlock), ByRef L2 As List(Of HeelBlock))
            For i As Integer = 0 To Math.Min(L1.Count, L2.Count) - 1
                Dim g As Double = Math.Max(Math.Max(L1(i).RATXmax, L2(i).RATXmax), Math.Max(L1(i).RATXmaxGlobal, L2(i).RATXmaxGlobal))
                L1(i).RATXmaxGlobal = g : L2(i).RATXmaxGlobal = g
            Next
        End Sub

        Private Function ToScreen(ByVal p As PointF, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting) As PointF
            ' Screen Y grows downward, so elevations are measured down from MyG.Ymax.
            Return New PointF(CSng(Xo + (p.X - MyG.Xmin) * MyG.ScaleX), CSng(Yo + (MyG.Ymax - p.Y) * MyG.ScaleY))
        End Function
        ''' <summary>
        ''' Draws the block (grey dashed when inactive at MyN), refreshes MyDetect, and with
        ''' ShowResultsB the raker force arrow; ShowDimensionsB writes the dimensions.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                        ByVal SCLLOAD As Double, ByVal ShowTransparentB As Boolean, ByVal TranLevel As Integer, ByVal IsSelectedB As Boolean, ByVal ColType As Integer,
                        ByRef MyFont As Font, ByVal ShowResultsB As Boolean, ByVal IsCalculatedB As Boolean, ByVal ShowDimensionsB As Boolean)
            If Points Is Nothing Then ResetPoints()
            Dim pts(3) As PointF
            For i As Integer = 0 To 3
                pts(i) = ToScreen(Points(i), Xo, Yo, MyG)
            Next
            Dim act As Boolean = IsActive IsNot Nothing AndAlso MyN <= IsActive.GetUpperBound(0) AndAlso IsActive(MyN)
            Dim P As New Pen(Color.Black, 1)
            If act Then
                Dim col As Color = Color.Silver
                ' TranLevel is clamped to 0..255, the valid alpha range.
                If ShowTransparentB Then col = Color.FromArgb(Math.Max(0, Math.Min(255, TranLevel)), col)
                If ShowResultsB AndAlso IsCalculatedB AndAlso MyResults(MyN) IsNot Nothing Then
                    Dim rr As Double = MyResults(MyN).RATX
                    ' ColType 0 colours by this stage's RATX, 1 by the block's maximum over
                    ' stages, 2 by the global maximum.
                    If ColType = 1 Then rr = RATXmax
                    If ColType = 2 Then rr = RATXmaxGlobal
                    col = interpolatedColor(rr)
                End If
                Using B As New SolidBrush(col)
                    g.FillPolygon(B, pts)
                End Using
            Else
                P.Color = Color.Gray
                P.DashStyle = DashStyle.Dash
            End If
            ' A selected block is outlined in red 2 px over either style.
            If IsSelectedB OrElse (MyDetect IsNot Nothing AndAlso MyDetect.IsSelected) Then P = New Pen(Color.Red, 2)
            g.DrawPolygon(P, pts)
            If MyDetect Is Nothing Then MyDetect = New DetectionPath(0, 0, 0, 0)
            ' The picking path is rebuilt from the polygon just drawn, so DetectHeelBlocksPixel
            ' tests the last drawn screen position.
            MyDetect.GRP.Reset()
            MyDetect.GRP.AddPolygon(pts)
            If ShowDimensionsB Then
                Using B As New SolidBrush(Color.Black)
                    g.DrawString("Btop= " & Btop & " " & MyI.UnitL, MyFont, B, pts(0).X, pts(0).Y - 2 * MyFont.Height)
                    g.DrawString("Bbot= " & Bbot & " " & MyI.UnitL, MyFont, B, pts(3).X, pts(3).Y + 2)
                    g.DrawString("H= " & Height & " " & MyI.UnitL, MyFont, B, pts(1).X + 4, (pts(1).Y + pts(2).Y) / 2)
                End Using
            End If
            If ShowResultsB AndAlso IsCalculatedB AndAlso act Then DrawResult(g, MyN, Xo, Yo, MyG, MyI, SCLLOAD, MyFont)
        End Sub
        ''' <summary>Arrow of the net horizontal force per unit length of wall at the block face.</summary>
        Public Sub DrawResult(ByRef g As Graphics, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                              ByVal SCL As Double, ByRef MyFont As Font)
            Dim R As HeelBlockResult = MyResults(MyN)
            If R Is Nothing OrElse R.Rnet = 0 Then Return
            ' The block force over Sblock gives a force per unit wall length, matching the unit
            ' label.
            Dim N As Double = R.Rnet / Sblock()
            Dim c As PointF = ToScreen(New PointF(CSng(X), CSng(Z - Height / 2)), Xo, Yo, MyG)
            ' Angle 0 points the arrow right for a positive Rnet and pi points it left.
            Dim th As Double = If(N >= 0, 0.0, Math.PI)
            MODgraphs.DrawLeader(g, c.X, c.Y, Math.Abs(N) * SCL, th, 10, 0, CStr(Math.Round(N, 2)) & " " & MyI.UnitWL, New Pen(Color.DarkGreen, 2), MyFont)
        End Sub

        Public Shared Function HeelBlocksToString(ByVal MyVER As Double, ByRef L As List(Of HeelBlock), ByVal D As String) As String
            ' The count line holds the last index (Count - 1), which HeelBlocksFromString reads as
            ' the upper bound of its loop.
            Dim S1 As String = "*START HEELBLOCK DATA" & vbCrLf & (L.Count - 1) & vbCrLf
            For Each H As HeelBlock In L
                Dim act As String = ""
                For i As Integer = 0 To H.IsActive.GetUpperBound(0)
                    ' Activity is one character per stage, 1 or 0, with no delimiter, so it is a
                    ' single field.
                    act &= If(H.IsActive(i), "1", "0")
                Next
                S1 &= String.Join(D, New String() {H.Name, H.TAG, H.X, H.Z, H.Btop, H.Bbot, H.Height, H.Width, H.S, H.IsContinuous, H.LookLeft,
                                                   H.Cadh, H.DFRP, H.PassiveHeffect, H.ConcIndex, act}) & vbCrLf
            Next
            Return S1 & "*END HEELBLOCK DATA" & vbCrLf
        End Function
        Public Shared Sub HeelBlocksFromString(ByRef e As String, ByRef n As Integer, ByVal MyVER As Double, ByRef L As List(Of HeelBlock), ByVal D As String)
            L.Clear()
            ' Files older than version 10.01 hold no heel blocks, so the list stays empty and no
            ' lines are read.
            If MyVER < 10.01 Then Return
            ' Skips the start marker line.
            GetTextToCharNew(e, n)
            Dim nH As Integer = CInt(Val(GetTextToCharNew(e, n)))
            For k As Integer = 0 To nH
                Dim v() As String = GetTextToCharNew(e, n).Split(New String() {D}, StringSplitOptions.None)
                Dim H As New HeelBlock
                H.Name = v(0) : H.TAG = v(1) : H.X = CDbl(v(2)) : H.Z = CDbl(v(3)) : H.Btop = CDbl(v(4)) : H.Bbot = CDbl(v(5))
                H.Height = CDbl(v(6)) : H.Width = CDbl(v(7)) : H.S = CDbl(v(8)) : H.IsContinuous = CBool(v(9)) : H.LookLeft = CBool(v(10))
                H.Cadh = CDbl(v(11)) : H.DFRP = CDbl(v(12)) : H.PassiveHeffect = CDbl(v(13)) : H.ConcIndex = CInt(v(14))
                ' An empty activity field still gives a stage-0 array, all inactive.
                H.ResetStages(Math.Max(0, v(15).Length - 1))
                For i As Integer = 0 To v(15).Length - 1
                    H.IsActive(i) = (v(15)(i) = "1"c)
                Next
                H.ResetPoints()
                L.Add(H)
            Next
            ' Consumes the end marker so the caller's position is past the block data.
            GetTextToCharNew(e, n)
        End Sub
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of HeelBlock), ByVal GENNAME As String, ByVal ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Version 99 is written so that the reader's version check passes.
            w.WriteElementString("DATA", HeelBlocksToString(99, L, vbTab))
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of HeelBlock))
            For Each x As Xml.XmlNode In wn
                If x.LocalName = "DATA" Then
                    ' XML reading may leave bare LF line ends; they are made CRLF for the line
                    ' reader.
                    Dim t As String = x.InnerText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                    HeelBlocksFromString(t, 0, 99, L, vbTab)
                End If
            Next
        End Sub
    End Class

    Public Sub HeelBlocks_AddNewAtDesignSection(ByRef DS As DesignSection, ByVal MyN As Integer, ByVal X1 As Double, ByRef P3 As Project3D_Deep)
        Dim H As New HeelBlock(DS.GetNumberOfStages <> 0, DS.TagManager.SetLastHeelBlockTagAndIndex(DS))
        H.SetDefault(DS.ProjectInfo)
        H.X = X1
        ' The top of a new block is placed on the ground surface at X1 for stage MyN.
        H.Z = Y_SurfaceGeneral(MyN, X1, DS, P3)
        ' The name uses the count before the add, so it matches the new block's index.
        H.Name = "Heelblock " & DS.HeelBlocks.Count
        H.ResetStages(DS.GetNumberOfStages)
        ' The block is active from the stage it was added at through the last stage.
        For i As Integer = MyN To DS.GetNumberOfStages
            H.IsActive(i) = True
        Next
        H.ResetPoints()
        DS.HeelBlocks.Add(H)
    End Sub
    ''' <summary>Removes block i; supports on it are let go and later indexes shift down.</summary>
    Public Sub HeelBlocks_Delete(ByRef DS As DesignSection, ByVal i As Integer)
        If i < 0 OrElse i >= DS.HeelBlocks.Count Then Return
        DS.HeelBlocks.RemoveAt(i)
        For Each sp As Support In DS.Supports
            If sp.IsConnectedToHeelBlock Then
                ' Supports on the removed block are let go; those on later blocks move down one
                ' index so they still point at the same block.
                If sp.HeelBlockConnectionIndex = i Then
                    sp.IsConnectedToHeelBlock = False : sp.HeelBlockConnectionIndex = 0
                ElseIf sp.HeelBlockConnectionIndex > i Then
                    sp.HeelBlockConnectionIndex -= 1
                End If
            End If
        Next
    End Sub
    Public Sub HeelBlocks_AddStage(ByRef DS As DesignSection)
        For Each H As HeelBlock In DS.HeelBlocks
            Dim n As Integer = H.IsActive.GetUpperBound(0) + 1
            ReDim Preserve H.IsActive(n)
            ReDim Preserve H.MyResults(n)
            ' The new last stage copies the activity of the stage before it; IsActive must already
            ' hold at least stage 0.
            H.IsActive(n) = H.IsActive(n - 1)
            H.MyResults(n) = New HeelBlockResult
        Next
    End Sub
    Public Sub HeelBlocks_DeleteStage(ByRef DS As DesignSection, ByVal MyN As Integer)
        For Each H As HeelBlock In DS.HeelBlocks
            H.DeleteStage(MyN)
        Next
    End Sub
    ''' <summary>A block is active at every stage where a support connected to it is active.</summary>
    Public Sub HeelBlocks_SetActivations(ByRef DS As DesignSection)
        For Each sp As Support In DS.Supports
            If sp.IsConnectedToHeelBlock AndAlso sp.HeelBlockConnectionIndex >= 0 AndAlso sp.HeelBlockConnectionIndex < DS.HeelBlocks.Count Then
                Dim H As HeelBlock = DS.HeelBlocks(sp.HeelBlockConnectionIndex)
                For i As Integer = 0 To Math.Min(H.IsActive.GetUpperBound(0), sp.IsActive.GetUpperBound(0))
                    ' Only switches stages on: activity set by hand and stages whose supports are
                    ' inactive are left as they were.
                    If sp.IsActive(i) Then H.IsActive(i) = True
                Next
            End If
        Next
    End Sub
    Public Sub HeelBlocks_Analyze(ByRef DS As DesignSection, ByRef SL As List(Of Soil), ByRef SC As Object, ByRef P3 As Project3D_Deep)
        For k As Integer = 0 To DS.HeelBlocks.Count - 1
            Dim H As HeelBlock = DS.HeelBlocks(k)
            ' Results are rebuilt when their count no longer matches the stage flags, so Analyze
            ' can store at every stage.
            If H.MyResults Is Nothing OrElse H.MyResults.GetUpperBound(0) <> H.IsActive.GetUpperBound(0) Then H.ResetResults(H.IsActive.GetUpperBound(0))
            H.RATXmax = 0
            ' Stops at the shorter of the section's stages and the block's flags, so neither array
            ' is overrun.
            For i As Integer = 0 To Math.Min(DS.GetNumberOfStages, H.IsActive.GetUpperBound(0))
                H.Analyze(i, k, DS, SL, P3)
            Next
        Next
    End Sub
    Public Sub HeelBlocksDraw(ByRef g As Graphics, ByRef L As List(Of HeelBlock), ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                              ByVal MyI As ProjectInformation, ByVal SCLLOAD As Double, ByVal ShowTransparentB As Boolean, ByVal TranLevel As Integer, ByVal IsSelectedB As Boolean,
                              ByVal ColType As Integer, ByVal ShowResultsB As Boolean, ByVal IsCalculatedB As Boolean)
        If L Is Nothing Then Return
        For Each H As HeelBlock In L
            ' Dimensions are not written in this general drawing.
            H.Draw(g, MyN, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, IsSelectedB, ColType, MOD_DrawDeepEX2D.MyFontMedium, ShowResultsB, IsCalculatedB, False)
        Next
    End Sub
    Public Sub HeelBlocksDrawResults(ByRef g As Graphics, ByRef L As List(Of HeelBlock), ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                                     ByVal MyI As ProjectInformation, ByVal SCL As Double, ByVal ShowTransparentB As Boolean, ByVal TranLevel As Integer, ByVal b1 As Boolean,
                                     ByVal b2 As Boolean, ByVal IsCalculatedB As Boolean)
        If L Is Nothing OrElse Not IsCalculatedB Then Return
        For Each H As HeelBlock In L
            ' Only arrows are drawn here, at blocks active at MyN.
            If H.IsActive(MyN) Then H.DrawResult(g, MyN, Xo, Yo, MyG, MyI, SCL, MOD_DrawDeepEX2D.MyFontMedium)
        Next
    End Sub
    Public Function DetectHeelBlocksPixel(ByRef DS As DesignSection, ByVal MyX As Integer, ByVal MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim found As Integer = -1
        If DS.HeelBlocks Is Nothing Then Return -1
        For i As Integer = 0 To DS.HeelBlocks.Count - 1
            Dim H As HeelBlock = DS.HeelBlocks(i)
            If H.MyDetect Is Nothing Then Continue For
            Dim old As Boolean = H.MyDetect.IsSelected
            ' Only the first block under the pixel is selected; every other one is cleared, and
            ' any change is reported through ChangeHasOccured.
            H.MyDetect.IsSelected = (found < 0 AndAlso H.MyDetect.GRP.IsVisible(MyX, MyY))
            If H.MyDetect.IsSelected Then found = i
            If old <> H.MyDetect.IsSelected Then ChangeHasOccured = True
        Next
        Return found
    End Function
    ''' <summary>Results block: the last block index, then one line of stage results per stage and block.</summary>
    Public Sub WriteHeelBlockResults(ByRef L As List(Of HeelBlock), ByRef e As String, ByVal MyVER As Double, ByVal D As String, ByRef DS As DesignSection)
        ' The count in the header is for display; the reader uses the next line, the last block
        ' index.
        e &= "* RESULTS FOR HEELBLOCKS (" & L.Count & ")" & vbCrLf & (L.Count - 1) & vbCrLf
        For Each H As HeelBlock In L
            ' Each block writes its last stage index, then that many plus one result lines.
            e &= H.MyResults.GetUpperBound(0) & vbCrLf
            For Each R As HeelBlockResult In H.MyResults
                e &= R.ToLine(D) & vbCrLf
            Next
        Next
    End Sub
    Public Sub ReadHeelBlockResults(ByRef L As List(Of HeelBlock), ByRef nC As Integer, ByRef e As String, ByVal MyVER As Double, ByVal D As String, ByRef nFILE As Integer)
        ReadFileLineAndResetN(e, nFILE, nC)
        ' The first read skips the header, the second gives the last block index.
        ReadFileLineAndResetN(e, nFILE, nC)
        Dim n As Integer = CInt(Val(e))
        For k As Integer = 0 To n
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim nS As Integer = CInt(Val(e))
            For i As Integer = 0 To nS
                ReadFileLineAndResetN(e, nFILE, nC)
                ' Lines for blocks or stages beyond the current list are still read so the file
                ' position stays aligned, but they are dropped.
                If k < L.Count AndAlso i <= L(k).MyResults.GetUpperBound(0) Then
                    L(k).MyResults(i) = New HeelBlockResult
                    L(k).MyResults(i).FromLine(e, D)
                End If
            Next
        Next
    End Sub
End Module
End Namespace
