' A modal dialog that collects the parameters for reshaping the excavation surface beside a wall,
' as a plain slope, a slope with a flat berm, or a berm plus a bench, and writes the resulting
' surface points into the stage data of a design section. The constructor that takes side, type,
' stage and wall fills the boxes from the section, stores the limits that the Validating handlers
' check, and shows the form modally. When ShowDialog returns, it reads the getvals flag: only if
' OK or Enter set it does GetBenchVals rebuild SurfaceL/SurfaceR for the chosen stages and call
' Recheck_Stages, after which ExamineAllLinks runs. The constructor with four ByRef numbers uses
' the same form only to exchange elevations, berm width and angle with its caller.
Imports System.ComponentModel, Mod_Math

Namespace DEEPEX2014
Public Class FRM_Bench
    ''' <summary>
    ''' Set True by OK (after any confirmation) or by Enter and cleared by Cancel; the constructors
    ''' read it after ShowDialog returns to decide whether the entered values are applied.
    ''' </summary>
    Dim getvals As Boolean = False
    ''' <summary>
    ''' Which side of the wall is being edited; the type radio handlers pass it to Update_MyPic to
    ''' pick the left (0–2) or right (3–5) picture.
    ''' </summary>
    Dim MySideL As Boolean
    ''' <summary>
    ''' Profile type: 0 = slope without berm, 1 = slope with berm, 2 = berm plus bench; kept in step
    ''' with the three type radio buttons by their handlers.
    ''' </summary>
    Dim MyTyp As Integer
    ''' <summary>
    ''' Largest berm offset that TXT_Offset accepts; the constructor derives it from the room
    ''' available on the chosen side of the wall.
    ''' </summary>
    Dim myXmax As Double
    ''' <summary>
    ''' Range for the bench elevation (section top and bottom) and for the wall-side elevation (wall
    ''' top down to wall top minus wall length).
    ''' </summary>
    Dim myYmax, MyYmin, MyYmaxW, MyYminW As Double
    Dim nWA As Integer
    ''' <summary>
    ''' Index of the design section being edited, already resolved through GetMyDSparent; every
    ''' Project3D lookup in this form uses it.
    ''' </summary>
    Dim nSectionCur As Integer

    ''' <summary>
    ''' Builds the controls and registers them with the localization XML through
    ''' AddControlFormToXml; the form is never shown by this constructor.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub
    'THIS FORM IS SHOWN WHEN A BENCH COMMAND IS SAVED THROUGH THE DATABASE
    Sub New(ByVal IsLeft As Boolean, ByVal MyType As Integer, ByVal MyN As Integer, ByVal nW1 As Integer, ByVal nSectionCur1 As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' The section index is passed through GetMyDSparent before anything else reads it, so the
        ' fill-in, the limits and the later edit all use the resolved section.
        nSectionCur = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        nWA = nW1
        ' Fills the side and type radios, the picture and the elevation boxes from stage MyN of
        ' wall nW1 before the limits below are set.
        Update_BenchForm(MyN, 100, IsLeft, MyType, nW1)

        Try
            Dim alpha As Double
            ' Tries to prefill the slope angle from the stage's existing surface; the radian
            ' result is shown in degrees to three decimals. Any exception is swallowed, so the box
            ' keeps its designer value.
            If SingleStageSurfaceAlpha(alpha, Project3D.DesignSections(nSectionCur1).Staging(nW1).S(MyN), IsLeft) = True Then
                TXT_Angle.Text = (Math.Round(alpha * 180 / Math.PI, 3))
            End If
        Catch ex As Exception
        End Try


        MySideL = IsLeft
        MyTyp = MyType

        ' Left side: the room runs from the section's left boundary to the wall, e.g. wall X 20
        ' and Left -10 give a 30 limit. Right side: the stage's right limit minus the wall X and
        ' the wall section width.
        If IsLeft = True Then
            myXmax = Project3D.DesignSections(nSectionCur).Staging(nW1).MyWall.X - Project3D.DesignSections(nSectionCur).ProjectInfo.Left
        Else
            myXmax = Project3D.DesignSections(nSectionCur).Staging(nW1).S(MyN).GetRightXLimit -
                    Project3D.DesignSections(nSectionCur).Staging(nW1).MyWall.X -
                    Project3D.DesignSections(nSectionCur).GetWallSection(nW1, Project3D).GetSectionWidth
        End If

        ' The stage range boxes start at 0 and at the section's stage count, which matches the
        ' "all stages" span.
        TXT_Pr1.Text = 0
        TXT_Pr2.Text = Project3D.DesignSections(nSectionCur).GetNumberOfStages

        ' These limits must be set before ShowDialog, because the Validating handlers compare
        ' against them while the dialog is open.
        myYmax = Project3D.DesignSections(nSectionCur).ProjectInfo.Top
        MyYmin = Project3D.DesignSections(nSectionCur).ProjectInfo.Bottom

        MyYmaxW = Project3D.DesignSections(nSectionCur).Staging(nW1).MyWall.Top
        MyYminW = Project3D.DesignSections(nSectionCur).Staging(nW1).MyWall.Top -
        Project3D.DesignSections(nSectionCur).Staging(nW1).MyWall.L

        ' Blocks until OK, Cancel or Enter hides the form; hiding a modal form ends ShowDialog.
        Me.ShowDialog()
        ' The new surfaces are written only after a confirmed OK or Enter; afterwards the
        ' section's links are re-examined.
        If getvals = True Then
            GetBenchVals(MyN, IsLeft, nW1)
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If

        ' The form disposes itself here, so a caller that creates it with New gets no usable form
        ' back once the constructor returns.
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Exchange-only use: the four ByRef values prefill the boxes and receive the edited values
    ''' back. No design section is read or changed here.
    ''' </summary>
    Sub New(ByRef ELtop As Double, ByRef Elbase As Double, ByRef TOP_BERM_WIDTH As Double, ByRef SLOPE_ANG As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' The range and side group boxes are hidden and group box 3 is disabled, and the type is
        ' fixed to berm plus bench, because this use has no stages or wall to pick.
        EfgGroupBox1.Visible = False
        EfgGroupBox5.Visible = False

        RB_Bench.Checked = True
        TXT_Elbench.Text = Elbase
        TXT_Elwall.Text = ELtop
        TXT_Offset.Text = TOP_BERM_WIDTH
        TXT_Angle.Text = SLOPE_ANG
        EfgGroupBox3.Enabled = False
        ' After the dialog closes, the ByRef arguments are overwritten only when getvals is True;
        ' on Cancel they keep their incoming values.
        Me.ShowDialog()
        If getvals = True Then
            Elbase = CDbl(TXT_Elbench.Text)
            ELtop = CDbl(TXT_Elwall.Text)
            TOP_BERM_WIDTH = CDbl(TXT_Offset.Text)
            SLOPE_ANG = CDbl(TXT_Angle.Text)

            ' When the V/H option is on, the slope from the V and H boxes replaces the angle just
            ' read from TXT_Angle, so SLOPE_ANG reflects V/H rather than the typed angle.
            If RB_UseVH.Checked Then
                Dim H, v As Double
                H = CDbl(TXT_H1.Text)
                v = CDbl(TXT_V1.Text)
                SLOPE_ANG = DEG(Math.Atan(v / H))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Initialize the localization for the form
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Chooses the side radio, disables the other side, and takes the surface elevation at the wall
    ''' from stage MyN of wall nW. Only walls 0 and 1 are handled here; for others ElSurf stays 0.
    ''' </summary>
    Private Sub Update_BenchForm(ByVal MyN As Integer, ByVal MyEL As Double, ByVal IsLeft As Boolean, ByVal MyType As Integer, ByVal nW As Integer)

        Update_MyPic(IsLeft, MyType)

        Dim nStage As Integer

        Dim ElSurf As Double
        ' For the left side, the wall end of the left surface is its last point (upper bound), so
        ' that point's Y is used.
        If nW = 0 Then
            If IsLeft = True Then
                RB_LeftSide.Checked = True
                nStage = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                ElSurf = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL(nStage).Y
                RB_RightSide.Enabled = False
            Else
                RB_RightSide.Checked = True
                ' nStage has not been assigned yet at this point, so it is still 0 and the first
                ' right-hand point, the one at the wall face, supplies the elevation.
                ElSurf = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR(nStage).Y
                nStage = 0
                RB_LeftSide.Enabled = False
            End If
        ElseIf nW = 1 And Project3D.DesignSections(nSectionCur).GetNumberOfWalls > 0 Then
            If IsLeft = True Then
                RB_LeftSide.Checked = True
                nStage = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN).SurfaceL.GetUpperBound(0)
                ElSurf = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN).SurfaceL(nStage).Y
                RB_RightSide.Enabled = False
            Else
                RB_RightSide.Checked = True
                ElSurf = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN).SurfaceR(nStage).Y
                nStage = 0
                RB_LeftSide.Enabled = False
            End If
        End If

        ' The wall-side box gets the current surface elevation, and the bench box starts 10 above
        ' it, e.g. ElSurf -4 gives -4 and 6.
        TXT_Elwall.Text = ElSurf
        TXT_Elbench.Text = ElSurf + 10

        ' This block runs after Update_MyPic, so its enable states decide the first display: for
        ' type 1 the bench box starts enabled here, while a later click on that radio disables it
        ' through Update_MyPic.
        Select Case MyType
            Case 0
                RB_Slope_NoBench.Checked = True
                TXT_Elbench.Enabled = False
                TXT_Offset.Enabled = False
            Case 1
                RB_Slope_Bench.Checked = True
                TXT_Elbench.Enabled = True
                TXT_Offset.Enabled = True
            Case 2
                RB_Bench.Checked = True
                TXT_Elbench.Enabled = True
                TXT_Offset.Enabled = True
        End Select

    End Sub


    ''' <summary>
    ''' Shows the sketch for the side and type, checks the matching type radio, and enables only the
    ''' boxes that type needs. The radio handlers call it again whenever the user changes the type.
    ''' </summary>
    Private Sub Update_MyPic(ByVal IsLeft As Boolean, ByVal MyType1 As Integer)

        ' Image index is the type for the left side and the type plus 3 for the right side, e.g.
        ' right side with a berm uses image 4.
        If IsLeft Then
            Select Case MyType1
                Case 0
                    PIC_1.Image = ImageList1.Images(0)
                Case 1
                    PIC_1.Image = ImageList1.Images(1)
                Case 2
                    PIC_1.Image = ImageList1.Images(2)
            End Select
        Else
            Select Case MyType1
                Case 0
                    PIC_1.Image = ImageList1.Images(3)
                Case 1
                    PIC_1.Image = ImageList1.Images(4)
                Case 2
                    PIC_1.Image = ImageList1.Images(5)
            End Select
        End If


        ' Setting Checked here raises the radio's CheckedChanged, which calls back into this
        ' method; the second call sets an already checked radio, raises no further event, and the
        ' calls stop.
        Select Case MyType1
            Case 0
                RB_Slope_NoBench.Checked = True
                TXT_Elbench.Enabled = False
                TXT_Offset.Enabled = False
            Case 1
                RB_Slope_Bench.Checked = True
                TXT_Elbench.Enabled = False
                TXT_Offset.Enabled = True
            Case 2
                RB_Bench.Checked = True
                TXT_Elbench.Enabled = True
                TXT_Offset.Enabled = True
        End Select

    End Sub


    ''' <summary>
    ''' Rejects empty, non-numeric and negative text. CDbl keeps the fraction, so "-0.4" is
    ''' rejected too.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim num As Double
        Dim v As String
        Dim isnum As Boolean

        v = sender.Text
        isnum = IsNumeric(v)
        If isnum = False Then
            Throw New Exception("Enter a numeric value")
        ElseIf isnum = True Then
            num = CDbl(sender.Text)
            If num < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ValidatePositiveNumber, an empty box is not an error here: it is filled with "0".
    ''' Negative values pass, and no range is checked.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim v As String = sender.Text
            Dim isnum = IsNumeric(v)
            If isnum = False Then
                Throw New Exception("Enter a numeric value")
            End If
        End If

    End Sub

    Private Sub TXT_Offset_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Offset.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Offset must be a non-negative number and, while the box is enabled, no larger than myXmax,
    ''' e.g. with myXmax 30 an entry of 32 is refused. Cancelling keeps the focus in the box until
    ''' it is corrected.
    ''' </summary>
    Private Sub TXT_Offset_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Offset.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            If TXT_Offset.Enabled = True Then
                If value > myXmax Then
                    Throw New Exception("Offset must be smaller than " & CStr(Math.Round(myXmax, 2)))
                End If
            End If
        Catch ex As Exception
            ' Every failure, from the helper or from the range test, ends here: focus stays in the
            ' box and the message is shown beside it through the ErrorProvider.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Elwall.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The wall-side elevation must lie between the wall bottom and the wall top, e.g. top 0 and
    ''' length 15 allow -15 to 0. An empty box becomes 0 before the test.
    ''' </summary>
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Elwall.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If TXT_Elwall.Enabled = True Then
                If value < MyYminW Or value > MyYmaxW Then
                    Throw New Exception("Zmust be between " & CStr(Math.Round(MyYminW, 2)) & " & " & CStr(Math.Round(MyYmaxW, 2)))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub


    Private Sub TXT_Zb_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Elbench.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The bench elevation is checked against the section's bottom and top rather than the wall's
    ''' range.
    ''' </summary>
    Private Sub TXT_Zb_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Elbench.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If TXT_Elbench.Enabled = True Then
                If value < MyYmin Or value > myYmax Then
                    Throw New Exception("Zmust be between " & CStr(Math.Round(MyYmin, 2)) & " & " & CStr(Math.Round(myYmax, 2)))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_A_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Angle.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' While angle entry is active, the slope angle is limited to ±60 degrees; with the box
    ''' disabled, any number passes.
    ''' </summary>
    Private Sub TXT_A_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Angle.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If TXT_Angle.Enabled = True Then
                If value < -60 Or value > 60 Then
                    Throw New Exception(" Angle must be between " & CStr(-60) & " & " & CStr(60) & " deg")
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub



    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The From stage is a non-negative whole number not above the To box or the stage count.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Assigning the text to an Integer rounds it, and the rounded value is written back,
            ' so 2.7 becomes 3.
            Dim value As Integer = sender.Text
            sender.Text = value

            Dim msg As String
            Dim maxL As Integer = CInt(TXT_Pr2.Text)
            ' The upper bound is the smaller of the To value and the stage count. The To box's own
            ' check keeps To ≥ From.
            maxL = Math.Min(maxL, Project3D.DesignSections(nSectionCur).GetNumberOfStages)
            Dim MinL As Integer = 0
            If value < MinL Or value > maxL Then
                msg = "Enter a stage between " & MinL & " and " & maxL
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The To stage must lie between the From value (at least 0) and the section's Nstages.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Integer = sender.Text
            sender.Text = value

            Dim msg As String
            Dim maxL As Integer = Project3D.DesignSections(nSectionCur).Nstages
            Dim MinL As Integer = CInt(TXT_Pr1.Text)
            MinL = Math.Max(0, MinL)
            If value < MinL Or value > maxL Then
                msg = "Enter a stage between " & MinL & " and " & maxL
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub
    Private Sub TXT_XkeepBack_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_XkeepBack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            If TXT_Offset.Enabled = True Then

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' After H changes, the slope of V over H is limited to ±70 degrees by shrinking V and keeping
    ''' H, e.g. H 1 and V 5 give 78.7°, so V becomes tan 70° × 1 ≈ 2.747.
    ''' </summary>
    Private Sub TXT_H_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_H1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyVH As Double
        Dim VOV As Double = TXT_V1.Text
        Dim VOH As Double = TXT_H1.Text
        MyVH = Math.Atan(VOV / VOH) * 180 / Math.PI
        If MyVH > 70 Or MyVH < -70 Then
            ' MyVH / |MyVH| is +1 or -1, so the clamped V keeps the sign of the original slope.
            VOV = ((MyVH / Math.Abs(MyVH)) * Math.Tan(70 * Math.PI / 180)) * VOH
            TXT_V1.Text = VOV
        End If

    End Sub

    ''' <summary>
    ''' H must be a non-negative number between 1 and 10 while enabled, which keeps the V/H division
    ''' in the Validated handlers and GetBenchVals away from zero.
    ''' </summary>
    Private Sub TXT_H_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_H1.Validating
        Dim parameter As Double
        Dim lowerlimit As Double = 1
        Dim upperlimit As Double = 10
        Try
            ValidatePositiveNumber(sender)
            parameter = CDbl(sender.Text)
            If TXT_H1.Enabled = True Then
                If parameter < lowerlimit Or parameter > upperlimit Then
                    Throw New Exception("H must be between " & CStr(Math.Round(lowerlimit, 2)) & " & " & CStr(Math.Round(upperlimit, 2)))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' After V changes, a slope steeper than ±70° is replaced by H = 1 and V = ±tan 70° ≈ 2.747,
    ''' e.g. V 8 with H 2 (76°) becomes H 1, V 2.747.
    ''' </summary>
    Private Sub TXT_V_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_V1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim VOV As Double = TXT_V1.Text
        Dim VOH As Double = TXT_H1.Text
        Dim MyVH As Double

        MyVH = Math.Atan(VOV / VOH) * 180 / Math.PI
        If MyVH > 70 Or MyVH < -70 Then
            VOV = ((MyVH / Math.Abs(MyVH)) * Math.Tan(70 * Math.PI / 180))
            TXT_H1.Text = 1
            TXT_V1.Text = VOV
        End If

    End Sub

    ''' <summary>
    ''' V may be negative (a falling slope) and must lie between -10 and 10 while enabled; an empty
    ''' box becomes 0.
    ''' </summary>
    Private Sub TXT_V_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_V1.Validating
        Dim parameter As Double
        Dim lowerlimit As Double = -10
        Dim upperlimit As Double = 10
        Try
            ValidateNumber(sender)
            parameter = CDbl(sender.Text)
            If TXT_V1.Enabled = True Then
                If parameter < lowerlimit Or parameter > upperlimit Then
                    Throw New Exception("V must be between " & CStr(Math.Round(lowerlimit, 2)) & " & " & CStr(Math.Round(upperlimit, 2)))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the surface polylines of stages ST to SP on one side of wall nW from the dialog
    ''' values, then lets Recheck_Stages revise the stages. Left surfaces run from the far edge
    ''' (index 0) to the wall (last index); right surfaces run from the wall face outward.
    ''' </summary>
    Sub GetBenchVals(ByVal MyN As Integer, ByVal IsLeft As Boolean, ByRef nW As Integer)

        Dim i As Integer
        Dim k As Integer
        Dim ST, SP As Integer
        Dim MyDS As New DesignSection
        MyDS = Project3D.DesignSections(nSectionCur)

        'THIS PART GETS THE STAGE FROM AND TO
        If RB_PrestALL.Checked = True Then
            ' The stage span comes from the range radios: all stages, the From/To boxes, or only
            ' stage MyN. If none is checked, ST and SP stay 0 and only stage 0 is edited.
            ST = 0
            SP = MyDS.GetNumberOfStages
        End If
        If RB_PrestFromTo.Checked = True Then
            ST = CInt(TXT_Pr1.Text)
            SP = CInt(TXT_Pr2.Text)
        End If
        If RB_PrestThisStage.Checked = True Then
            ST = MyN
            SP = MyN
        End If
        'FINDING WALL TOP
        Dim MyELWall As Double = CDbl(TXT_Elwall.Text)
        Dim MyELbench As Double = CDbl(TXT_Elbench.Text)
        Dim Offset As Double = CDbl(TXT_Offset.Text)
        Dim alpha As Double
        ' alpha is in radians. If both angle and V/H are checked, the V/H block below runs last
        ' and wins; with neither checked, alpha stays 0.
        If RB_UseAngle.Checked = True Then
            alpha = CDbl(TXT_Angle.Text) * Math.PI / 180

        End If

        Dim dx As Double
        Dim MyH1, MyV1, MyXlimit As Double
        If RB_UseVH.Checked = True Then
            MyH1 = CDbl(TXT_H1.Text)
            MyV1 = CDbl(TXT_V1.Text)
            alpha = Math.Atan(MyV1 / MyH1)
        End If

        'NOW THE NEXT PIECE OF CODE MAKES THE CHANGES
        Dim WallOffset(MyDS.GetNumberOfWalls) As Double

        ' Offsets from GetPileOffsetBasedOnWallType for every wall, indices 0 to GetNumberOfWalls;
        ' the right-side branch for walls from 1 on adds them to the wall face X.
        For i = 0 To MyDS.GetNumberOfWalls
            WallOffset(i) = MyDS.GetWallSection(i, Project3D).GetPileOffsetBasedOnWallType
        Next

        ' Wall 0 sits at the left of the section, so its left profile ends at ProjectInfo.Left and
        ' its right profile at ProjectInfo.Right, or at wall 1 when a right wall is used.
        If nW = 0 Then

            If IsLeft Then ' LEFT SIDE OF THE FIRST WALL
                For i = ST To SP
                    ' The far-edge X and the far and wall-end points are read before ReDim,
                    ' because ReDim without Preserve discards the old points.
                    Dim xWall As Double = MyDS.Staging(0).S(i).SurfaceL(0).X
                    Dim MyELExc As Double = MyDS.Staging(0).S(i).SurfaceL(0).Y
                    Dim xExc As Double = MyDS.Staging(0).S(i).SurfaceL(MyDS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).X
                    Dim EleExc As Double = MyDS.Staging(0).S(i).SurfaceL(MyDS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y

                    If RB_Slope_NoBench.Checked Then 'Slope without offset
                        ' Two points: the wall end at the wall elevation, and the far end raised
                        ' by tan(alpha) times the horizontal distance, e.g. distance 20, elevation
                        ' -5, 30° give -5 + 0.577 × 20 ≈ 6.55.
                        ReDim MyDS.Staging(0).S(i).SurfaceL(1)

                        MyDS.Staging(0).S(i).SurfaceL(0).X = xWall
                        MyDS.Staging(0).S(i).SurfaceL(1).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceL(1).X = MyDS.Staging(0).MyWall.X
                        dx = Math.Abs(MyDS.Staging(0).S(i).SurfaceL(1).X - MyDS.Staging(0).S(i).SurfaceL(0).X)
                        MyDS.Staging(0).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx


                    End If

                    If RB_Slope_Bench.Checked Then 'Slope surface with bench
                        ' Three points: wall end and berm end both at the wall elevation, Offset
                        ' apart, then the slope rises from the berm end to the original far-edge
                        ' X.
                        ReDim MyDS.Staging(0).S(i).SurfaceL(2)

                        MyDS.Staging(0).S(i).SurfaceL(0).X = xWall
                        MyDS.Staging(0).S(i).SurfaceL(2).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceL(2).X = MyDS.Staging(0).MyWall.X
                        MyDS.Staging(0).S(i).SurfaceL(1).Y = MyELWall
                        ' Left of the wall means smaller X, so the berm end is the wall X minus
                        ' the offset.
                        MyDS.Staging(0).S(i).SurfaceL(1).X = MyDS.Staging(0).MyWall.X - Offset
                        dx = Math.Abs(MyDS.Staging(0).S(i).SurfaceL(1).X - MyDS.Staging(0).S(i).SurfaceL(0).X)
                        MyDS.Staging(0).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx

                    End If

                    If RB_Bench.Checked Then 'Bench
                        ' Four points: wall, berm end, bench toe at the bench elevation, and the
                        ' far edge at the bench elevation.
                        ReDim MyDS.Staging(0).S(i).SurfaceL(3)
                        MyDS.Staging(0).S(i).SurfaceL(3).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceL(3).X = MyDS.Staging(0).MyWall.X

                        MyDS.Staging(0).S(i).SurfaceL(2).Y = MyELWall
                        ' Horizontal run of the slope between the two elevations, e.g. wall -5,
                        ' bench 0 and 45° give dx 5; with berm end at 18 the toe lands at X 13.
                        dx = Math.Abs(Math.Abs(MyELWall - MyELbench) / Math.Abs(Math.Tan(alpha)))
                        MyDS.Staging(0).S(i).SurfaceL(2).X = MyDS.Staging(0).MyWall.X - Offset
                        MyDS.Staging(0).S(i).SurfaceL(1).X = MyDS.Staging(0).S(i).SurfaceL(2).X - dx
                        MyDS.Staging(0).S(i).SurfaceL(1).Y = MyELbench
                        MyDS.Staging(0).S(i).SurfaceL(0).X = xWall

                        ' If the toe stays right of the section's left boundary, the bench
                        ' continues flat to that boundary. Otherwise it falls back to the
                        ' three-point berm-and-slope profile; alpha 0 gives an infinite dx and
                        ' also takes the fallback.
                        If MyDS.Staging(0).S(i).SurfaceL(1).X > MyDS.ProjectInfo.Left Then


                            MyDS.Staging(0).S(i).SurfaceL(0).Y = MyELbench
                            MyDS.Staging(0).S(i).SurfaceL(0).X = MyDS.ProjectInfo.Left

                        Else
                            ReDim MyDS.Staging(0).S(i).SurfaceL(2)


                            MyDS.Staging(0).S(i).SurfaceL(0).X = MyDS.ProjectInfo.Left

                            MyDS.Staging(0).S(i).SurfaceL(2).Y = MyELWall
                            MyDS.Staging(0).S(i).SurfaceL(2).X = MyDS.Staging(0).MyWall.X
                            MyDS.Staging(0).S(i).SurfaceL(1).Y = MyELWall
                            MyDS.Staging(0).S(i).SurfaceL(1).X = MyDS.Staging(0).MyWall.X - Offset
                            dx = Math.Abs(MyDS.Staging(0).S(i).SurfaceL(1).X - MyDS.Staging(0).S(i).SurfaceL(0).X)
                            MyDS.Staging(0).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx


                        End If

                    End If


                Next
            End If

            If Not IsLeft Then 'RIGHT SIDE

                For i = ST To SP


                    If RB_Slope_NoBench.Checked Then 'Slope without offset (right side)
                        ' ReDim Preserve keeps existing points up to the new bound, but every
                        ' point of the new profile is set below, so the result does not depend on
                        ' the old ones.
                        ReDim Preserve MyDS.Staging(0).S(i).SurfaceR(1)

                        MyDS.Staging(0).S(i).SurfaceR(0).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceR(0).X = MyDS.Staging(0).MyWall.X + MyDS.Staging(0).MyWall.W()
                        ' The far-end elevation uses the distance from the wall face to
                        ' ProjectInfo.Right, even where the end X is then moved onto wall 1.
                        dx = Math.Abs(MyDS.ProjectInfo.Right - MyDS.Staging(0).S(i).SurfaceR(0).X)
                        MyDS.Staging(0).S(i).SurfaceR(1).Y = MyELWall + Math.Tan(alpha) * dx
                        MyDS.Staging(0).S(i).SurfaceR(1).X = MyDS.ProjectInfo.Right

                        ' With a right wall in use, the profile between wall 0 and wall 1 ends at
                        ' wall 1's X instead of the section's right boundary.
                        If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                            MyDS.Staging(0).S(i).SurfaceR(1).X = MyDS.Staging(1).MyWall.X
                        End If

                    End If

                    If RB_Slope_Bench.Checked Then 'Slope surface with bench
                        ReDim Preserve MyDS.Staging(0).S(i).SurfaceR(2)

                        MyDS.Staging(0).S(i).SurfaceR(0).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceR(0).X = MyDS.Staging(0).MyWall.X + MyDS.Staging(0).MyWall.W
                        MyDS.Staging(0).S(i).SurfaceR(1).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceR(1).X = MyDS.Staging(0).S(i).SurfaceR(0).X + Offset
                        dx = Math.Abs(MyDS.ProjectInfo.Right - MyDS.Staging(0).S(i).SurfaceR(1).X)
                        MyDS.Staging(0).S(i).SurfaceR(2).Y = MyELWall + Math.Tan(alpha) * dx
                        MyDS.Staging(0).S(i).SurfaceR(2).X = MyDS.ProjectInfo.Right
                        If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                            MyDS.Staging(0).S(i).SurfaceR(2).X = MyDS.Staging(1).MyWall.X
                        End If

                    End If

                    If RB_Bench.Checked Then 'Bench
                        ' Four points outward from the wall face: wall, berm end, bench toe, and
                        ' the right limit at the bench elevation. If the toe reaches or passes the
                        ' limit, the profile is rebuilt as three points, berm plus slope.
                        ReDim Preserve MyDS.Staging(0).S(i).SurfaceR(3)

                        MyDS.Staging(0).S(i).SurfaceR(0).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceR(0).X = MyDS.Staging(0).MyWall.X + MyDS.Staging(0).MyWall.W
                        MyDS.Staging(0).S(i).SurfaceR(1).Y = MyELWall
                        MyDS.Staging(0).S(i).SurfaceR(1).X = MyDS.Staging(0).S(i).SurfaceR(0).X + Offset
                        ' Same run as on the left: the elevation difference divided by the slope
                        ' tangent, e.g. a difference of 6 at 30° gives about 10.39.
                        dx = Math.Abs(Math.Abs(MyELWall - MyELbench) / Math.Abs(Math.Tan(alpha)))
                        MyDS.Staging(0).S(i).SurfaceR(2).X = MyDS.Staging(0).S(i).SurfaceR(1).X + dx
                        MyDS.Staging(0).S(i).SurfaceR(2).Y = MyELbench
                        MyXlimit = MyDS.ProjectInfo.Right
                        If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                            MyXlimit = MyDS.Staging(1).MyWall.X
                        End If

                        ' The right limit is wall 1's X when a right wall is used, otherwise
                        ' ProjectInfo.Right; only a toe short of it leaves room for the flat bench
                        ' segment.
                        If MyDS.Staging(0).S(i).SurfaceR(2).X < MyXlimit Then
                            MyDS.Staging(0).S(i).SurfaceR(3).Y = MyELbench
                            MyDS.Staging(0).S(i).SurfaceR(3).X = MyDS.ProjectInfo.Right
                            If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                                MyDS.Staging(0).S(i).SurfaceR(3).X = MyDS.Staging(1).MyWall.X
                            End If
                        Else
                            ' Shrinking to three points drops the bench point before the profile
                            ' is recomputed as berm plus slope.
                            ReDim Preserve MyDS.Staging(0).S(i).SurfaceR(2)
                            MyDS.Staging(0).S(i).SurfaceR(0).Y = MyELWall
                            MyDS.Staging(0).S(i).SurfaceR(0).X = MyDS.Staging(0).MyWall.X + MyDS.Staging(0).MyWall.W
                            MyDS.Staging(0).S(i).SurfaceR(1).Y = MyELWall
                            MyDS.Staging(0).S(i).SurfaceR(1).X = MyDS.Staging(0).S(i).SurfaceR(0).X + Offset
                            dx = Math.Abs(MyDS.ProjectInfo.Right - MyDS.Staging(0).S(i).SurfaceR(1).X)
                            MyDS.Staging(0).S(i).SurfaceR(2).Y = MyELWall + Math.Tan(alpha) * dx
                            MyDS.Staging(0).S(i).SurfaceR(2).X = MyDS.ProjectInfo.Right
                            If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                                MyDS.Staging(0).S(i).SurfaceR(2).X = MyDS.Staging(1).MyWall.X
                            End If

                        End If
                    End If

                    ' The ground between wall 0 and wall 1 is one surface, so wall 0's right
                    ' profile is copied point by point into wall 1's left profile for the same
                    ' stage.
                    If MyDS.UseRightWall = True And MyDS.GetNumberOfWalls > 0 Then
                        ReDim Preserve MyDS.Staging(1).S(i).SurfaceL(MyDS.Staging(0).S(i).SurfaceR.GetUpperBound(0))

                        For k = 0 To MyDS.Staging(0).S(i).SurfaceR.GetUpperBound(0)
                            MyDS.Staging(1).S(i).SurfaceL(k).X = MyDS.Staging(0).S(i).SurfaceR(k).X
                            MyDS.Staging(1).S(i).SurfaceL(k).Y = MyDS.Staging(0).S(i).SurfaceR(k).Y
                        Next

                        k = MyDS.Staging(0).S(i).SurfaceR.GetUpperBound(0)
                        ' The copied last point is then kept within wall 1's span, e.g. top 0 and
                        ' length 12 turn Y 3 into 0 and Y -15 into -12.
                        MyDS.Staging(1).S(i).SurfaceL(k).Y = Math.Min(MyDS.Staging(0).S(i).SurfaceR(k).Y, MyDS.Staging(1).MyWall.Top)
                        MyDS.Staging(1).S(i).SurfaceL(k).Y = Math.Max(MyDS.Staging(1).S(i).SurfaceL(k).Y, MyDS.Staging(1).MyWall.Top - MyDS.Staging(1).MyWall.L)
                    End If

                Next
            End If

            ' Called once after all stages are edited, so the stage checks see the full set of new
            ' surfaces.
            MOD_Stages.Recheck_Stages(MyDS.ProjectInfo, MyDS, Project3D)


        ElseIf nW >= 1 And MyDS.GetNumberOfWalls > 0 Then 'FOR nW>=1

            If Not IsLeft Then 'RIGHT SIDE OF THE DESIRED WALL

                For i = ST To SP
                    ' For walls from 1 on, the outer end of the right profile is each stage's own
                    ' GetRightXLimit rather than the section boundary.
                    MyXlimit = MyDS.Staging(nW).S(i).GetRightXLimit

                    If RB_Slope_NoBench.Checked Then 'Slope without offset (right side)            
                        ReDim Preserve MyDS.Staging(nW).S(i).SurfaceR(1)

                        MyDS.Staging(nW).S(i).SurfaceR(0).Y = MyELWall
                        ' The profile starts at the wall face plus this wall's pile offset, so the
                        ' berm offset is measured from there.
                        MyDS.Staging(nW).S(i).SurfaceR(0).X = MyDS.Staging(nW).MyWall.X + MyDS.Staging(nW).MyWall.W + WallOffset(nW)
                        dx = Math.Abs(MyXlimit - MyDS.Staging(nW).S(i).SurfaceR(0).X)
                        MyDS.Staging(nW).S(i).SurfaceR(1).Y = MyELWall + Math.Tan(alpha) * dx
                        MyDS.Staging(nW).S(i).SurfaceR(1).X = MyXlimit
                    End If

                    If RB_Slope_Bench.Checked Then 'Slope surface with bench
                        ReDim Preserve MyDS.Staging(nW).S(i).SurfaceR(2)

                        MyDS.Staging(nW).S(i).SurfaceR(0).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceR(0).X = MyDS.Staging(nW).MyWall.X + MyDS.Staging(nW).MyWall.W + WallOffset(nW)
                        MyDS.Staging(nW).S(i).SurfaceR(1).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceR(1).X = MyDS.Staging(nW).S(i).SurfaceR(0).X + Offset
                        dx = Math.Abs(MyXlimit - MyDS.Staging(nW).S(i).SurfaceR(1).X)
                        MyDS.Staging(nW).S(i).SurfaceR(2).Y = MyELWall + Math.Tan(alpha) * dx
                        MyDS.Staging(nW).S(i).SurfaceR(2).X = MyXlimit
                    End If

                    If RB_Bench.Checked Then 'Bench
                        ReDim Preserve MyDS.Staging(nW).S(i).SurfaceR(3)
                        MyDS.Staging(nW).S(i).SurfaceR(0).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceR(0).X = MyDS.Staging(nW).MyWall.X + MyDS.Staging(nW).MyWall.W + WallOffset(nW)
                        MyDS.Staging(nW).S(i).SurfaceR(1).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceR(1).X = MyDS.Staging(nW).S(i).SurfaceR(0).X + Offset
                        ' Same bench construction as for wall 0, with MyXlimit as the boundary the
                        ' toe must stay short of.
                        dx = Math.Abs(Math.Abs(MyELWall - MyELbench) / Math.Abs(Math.Tan(alpha)))
                        MyDS.Staging(nW).S(i).SurfaceR(2).X = MyDS.Staging(nW).S(i).SurfaceR(1).X + dx
                        MyDS.Staging(nW).S(i).SurfaceR(2).Y = MyELbench
                        If MyDS.Staging(nW).S(i).SurfaceR(2).X < MyXlimit Then
                            MyDS.Staging(nW).S(i).SurfaceR(3).Y = MyELbench
                            MyDS.Staging(nW).S(i).SurfaceR(3).X = MyXlimit
                        Else
                            ReDim Preserve MyDS.Staging(nW).S(i).SurfaceR(2)
                            MyDS.Staging(nW).S(i).SurfaceR(0).Y = MyELWall
                            MyDS.Staging(nW).S(i).SurfaceR(0).X = MyDS.Staging(nW).MyWall.X + MyDS.Staging(nW).MyWall.W + WallOffset(nW)
                            MyDS.Staging(nW).S(i).SurfaceR(1).Y = MyELWall
                            MyDS.Staging(nW).S(i).SurfaceR(1).X = MyDS.Staging(nW).S(i).SurfaceR(0).X + Offset
                            dx = Math.Abs(MyXlimit - MyDS.Staging(nW).S(i).SurfaceR(1).X)
                            MyDS.Staging(nW).S(i).SurfaceR(2).Y = MyELWall + Math.Tan(alpha) * dx
                            MyDS.Staging(nW).S(i).SurfaceR(2).X = MyXlimit
                        End If
                    End If
                    ' The right profile is copied to the next wall's left profile so both walls
                    ' share the ground between them; the last wall has no neighbour to update.
                    If nW < MyDS.GetNumberOfWalls Then
                        Copy_Surface(MyDS.Staging(nW).S(i).SurfaceR, MyDS.Staging(nW + 1).S(i).SurfaceL)
                    End If
                Next
            Else 'LEFT SIDE
                Dim X1, Y1, X2, Y2 As Double
                For i = ST To SP
                    ' The first and last points are saved before the ReDim clears the array; X1
                    ' becomes the far end of the new profile.
                    X1 = MyDS.Staging(nW).S(i).SurfaceL(0).X
                    Y1 = MyDS.Staging(nW).S(i).SurfaceL(0).Y

                    X2 = MyDS.Staging(nW).S(i).SurfaceL(MyDS.Staging(nW).S(i).SurfaceL.GetUpperBound(0)).X
                    Y2 = MyDS.Staging(nW).S(i).SurfaceL(MyDS.Staging(nW).S(i).SurfaceL.GetUpperBound(0)).Y

                    If RB_Slope_NoBench.Checked Then 'Slope without offset
                        ReDim MyDS.Staging(nW).S(i).SurfaceL(1)

                        MyDS.Staging(nW).S(i).SurfaceL(0).X = X1
                        MyDS.Staging(nW).S(i).SurfaceL(1).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceL(1).X = MyDS.Staging(nW).MyWall.X
                        dx = Math.Abs(MyDS.Staging(nW).S(i).SurfaceL(1).X - MyDS.Staging(nW).S(i).SurfaceL(0).X)
                        MyDS.Staging(nW).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx
                    End If

                    If RB_Slope_Bench.Checked Then 'Slope surface with bench
                        ReDim MyDS.Staging(nW).S(i).SurfaceL(2)

                        MyDS.Staging(nW).S(i).SurfaceL(0).X = X1
                        MyDS.Staging(nW).S(i).SurfaceL(2).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceL(2).X = MyDS.Staging(nW).MyWall.X
                        MyDS.Staging(nW).S(i).SurfaceL(1).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceL(1).X = MyDS.Staging(nW).MyWall.X - Offset
                        dx = Math.Abs(MyDS.Staging(nW).S(i).SurfaceL(1).X - MyDS.Staging(nW).S(i).SurfaceL(0).X)
                        MyDS.Staging(nW).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx
                    End If

                    If RB_Bench.Checked Then 'Bench
                        ' Unlike wall 0, the bench profile ends at the old last point's X rather
                        ' than at the wall X.
                        ReDim MyDS.Staging(nW).S(i).SurfaceL(3)
                        MyDS.Staging(nW).S(i).SurfaceL(3).Y = MyELWall
                        MyDS.Staging(nW).S(i).SurfaceL(3).X = X2

                        MyDS.Staging(nW).S(i).SurfaceL(2).Y = MyELWall
                        dx = Math.Abs(Math.Abs(MyELWall - MyELbench) / Math.Abs(Math.Tan(alpha)))
                        MyDS.Staging(nW).S(i).SurfaceL(2).X = MyDS.Staging(nW).MyWall.X - Offset
                        MyDS.Staging(nW).S(i).SurfaceL(1).X = MyDS.Staging(nW).S(i).SurfaceL(2).X - dx
                        MyDS.Staging(nW).S(i).SurfaceL(1).Y = MyELbench
                        MyDS.Staging(nW).S(i).SurfaceL(0).X = X1

                        ' The toe must stay right of the saved far end X1; otherwise the bench is
                        ' dropped and a three-point berm-and-slope profile is built.
                        If MyDS.Staging(nW).S(i).SurfaceL(1).X > X1 Then

                            MyDS.Staging(nW).S(i).SurfaceL(0).Y = MyELbench
                            MyDS.Staging(nW).S(i).SurfaceL(0).X = X1
                        Else
                            ReDim MyDS.Staging(nW).S(i).SurfaceL(2)

                            MyDS.Staging(nW).S(i).SurfaceL(0).X = X1
                            MyDS.Staging(nW).S(i).SurfaceL(2).Y = MyELWall
                            MyDS.Staging(nW).S(i).SurfaceL(2).X = MyDS.Staging(nW).MyWall.X
                            MyDS.Staging(nW).S(i).SurfaceL(1).Y = MyELWall
                            MyDS.Staging(nW).S(i).SurfaceL(1).X = MyDS.Staging(nW).MyWall.X - Offset

                            dx = Math.Abs(MyDS.Staging(nW).S(i).SurfaceL(1).X - MyDS.Staging(nW).S(i).SurfaceL(0).X)
                            MyDS.Staging(nW).S(i).SurfaceL(0).Y = MyELWall + Math.Tan(alpha) * dx

                        End If
                    End If

                    ' The new left profile is copied to the previous wall's right profile, since
                    ' both describe the ground between the two walls.
                    Copy_Surface(MyDS.Staging(nW).S(i).SurfaceL, MyDS.Staging(nW - 1).S(i).SurfaceR)

                Next

            End If

            ' Stages are rechecked once after the loop, as in the wall 0 branch.
            MOD_Stages.Recheck_Stages(MyDS.ProjectInfo, MyDS, Project3D)

        End If


    End Sub

    ''' <summary>
    ''' Handles both CheckedChanged and Click; only the radio that becomes checked acts, updating
    ''' MyTyp and the sketch for the current side.
    ''' </summary>
    Private Sub RB_Slope_NoBench_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Slope_NoBench.CheckedChanged, RB_Slope_NoBench.Click
        If sender.Checked = True Then
            MyTyp = 0
            Update_MyPic(MySideL, MyTyp)
        End If

    End Sub

    Private Sub RB_Slope_Bench_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Slope_Bench.CheckedChanged, RB_Slope_Bench.Click
        If sender.Checked = True Then
            MyTyp = 1
            Update_MyPic(MySideL, MyTyp)
        End If

    End Sub

    Private Sub RB_Bench_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Bench.CheckedChanged, RB_Bench.Click
        If sender.Checked = True Then
            MyTyp = 2
            Update_MyPic(MySideL, MyTyp)
        End If
    End Sub

    ''' <summary>
    ''' If results exist, either the global IsCalculated or the current stage's flag, the user must
    ''' confirm the reset; choosing Cancel in the box leaves getvals False, so nothing is applied,
    ''' yet the form still closes.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        If IsCalculated = True Or Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = True Then
            Dim MSG As String
            Dim ans As Integer
            MSG = "THIS ACTION WILL RESET THE CALCULATION RESULTS" & vbCrLf
            MSG = MSG & "Do you want to proceed?"
            ans = MsgBox(MSG, MsgBoxStyle.OkCancel, "DEEP WARNING: CALCULATIONS WILL BE RESET")
            If ans = vbOK Then
                getvals = True
            End If
        Else
            getvals = True
        End If
        ' The bitmaps are refreshed here, before the constructor applies any new values, since
        ' GetBenchVals only runs once ShowDialog has returned.
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        ' Hiding the modal form ends ShowDialog, so control returns to the constructor that opened
        ' it.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' getvals stays False, so the constructor leaves the section data and the ByRef arguments
    ''' unchanged.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        getvals = False
        Me.Hide()
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' VoiceOffForForm is True while this form is open and is reset when the form is hidden.
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        ' Both OK and Cancel hide the form, so this handler runs on every way out.
        If Me.Visible = False Then

            VoiceOffForForm = False

        End If

    End Sub

    Private Sub RB_UseVH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_UseVH.CheckedChanged
        ' The V and H boxes are enabled only while the V/H option is selected; while they are
        ' disabled, their range checks are skipped.
        PAN_VH.Enabled = RB_UseVH.Checked
    End Sub

    Private Sub RB_UseAngle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_UseAngle.CheckedChanged
        ' Disabling the angle box also turns off its ±60° check.
        TXT_Angle.Enabled = RB_UseAngle.Checked
    End Sub
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Enter accepts the form like OK but skips the recalculation prompt and the bitmap
        ' refresh.
        If e.KeyCode = Keys.Enter Then

            getvals = True
            Me.Hide()

        End If

    End Sub

End Class
End Namespace
