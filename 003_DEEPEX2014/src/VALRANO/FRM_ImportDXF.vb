' A modal dialog where the user picks how a wall is placed across the span from Xmin to Xmax:
' automatic, left, right, one wall at a typed X, or two walls at typed X values. The second
' constructor does the whole job. It fills in defaults, shows the dialog and, only after OK, calls
' GetForm and then ExamineAllLinks. The caller then reads the public Xwall1, Xwall2 and PlaceType.
' The radio handlers set the mode flags that GetForm reads, and the Validating handlers check
' typed coordinates against the copied span limits.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_ImportDXF


    ''' <summary>
    ''' Only BTNOk sets this, so the constructor applies the entered values only after OK.
    ''' </summary>
    Dim getvals As Boolean = False

    Public Xwall1 As Double
    Public Xwall2 As Double
    ''' <summary>
    ''' Codes are 0 for automatic (turned into 1 or -1 by GetForm), -1 for left, 1 for right, 2 for
    ''' one wall and 3 for two walls. The radio handlers set it at once on each click.
    ''' </summary>
    Public PlaceType As Integer
    ''' <summary>
    ''' These are copies of the constructor arguments, kept for the Validating handlers, which have
    ''' no other access to the span limits.
    ''' </summary>
    Dim MyXmin As Double
    Dim MyXmax As Double

    ''' <summary>
    ''' The radio handlers keep at most one of these two flags true, and GetForm uses them to pick
    ''' which text boxes it reads.
    ''' </summary>
    Dim Use2walls As Boolean = False
    Dim User1wall As Boolean = False


    ''' <summary>
    ''' Builds the form without showing it and registers its controls under the given XML node, so
    ''' all placement fields keep their default values.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByRef Xmin As Double, ByRef Xmax As Double, ByRef LeftUpperRight As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()

        Dim xparent As Integer
        ' The parent section index is found before the dialog opens and is only used after OK.
        xparent = nDesignSection
        xparent = GetMyDSparent(Project3D.DesignSections, xparent)

        MyXmin = Xmin
        MyXmax = Xmax
        Xwall1 = 0
        Xwall2 = 0

        ' The numbers are shown through an implicit Double to String conversion.
        Lbl_XmaxVal.Text = Xmax
        Lbl_XminVal.Text = Xmin
        PictureBox1.Image = ImageListCase.Images(1)
        Panel2.Visible = False
        Panel3.Visible = False

        ' Default coordinates are offsets from Xmin by fractions of the span width. For Xmin 0
        ' and Xmax 30 they are 15, 10 and 20.
        TXT_W1_1.Text = Xmin + (Xmax - Xmin) / 2
        TXT_W1_2.Text = Xmin + (Xmax - Xmin) / 3
        TXT_W2_2.Text = Xmin + 2 * (Xmax - Xmin) / 3

        ' Display the form as a modal dialog box.
        Dim myfun = Me.ShowDialog()
        ' ShowDialog returns once OK or Cancel hides the form, and only OK sets getvals.
        If getvals Then
            GetForm(LeftUpperRight, Xmin, Xmax)
            ExamineAllLinks(xparent, Project3D.DesignSections)
        End If

    End Sub
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub

    Public Sub GetForm(ByRef LeftUpperRight As Boolean, ByRef Xmin As Double, ByRef Xmax As Double)

        ' This message appears once for each typed coordinate that is replaced by its default.
        Dim ControlledValue As String = " Value not between modeling limits, Default value adopted"
        ' A coordinate x is accepted only if x > Xmin and x + W < Xmax, where W is this wall
        ' width. For example, with Xmin 0, Xmax 30 and W 1, the value 29.5 fails because 30.5 >=
        ' 30, so Xwall1 becomes 15.
        Dim WWall As Double = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.W

        If User1wall Then 'position wall from coord
            Xwall1 = TXT_W1_1.Text
            If (TXT_W1_1.Text <= Xmin) Or (TXT_W1_1.Text + WWall >= Xmax) Then
                Xwall1 = (Xmin + Xmax) / 2
                MsgBox(ControlledValue)
            End If
        End If


        ' Each wall is checked on its own and falls back to its own default, the one-third or
        ' two-thirds point, which is 10 and 20 for a span of 0 to 30.
        If Use2walls Then
            Xwall1 = TXT_W1_2.Text
            If (TXT_W1_2.Text <= Xmin) Or (TXT_W1_2.Text + WWall >= Xmax) Then
                Xwall1 = Xmin + (Xmax - Xmin) / 3
                MsgBox(ControlledValue)
            End If
            Xwall2 = TXT_W2_2.Text
            If (TXT_W2_2.Text <= Xmin) Or (TXT_W2_2.Text + WWall >= Xmax) Then
                Xwall2 = Xmin + 2 * (Xmax - Xmin) / 3
                MsgBox(ControlledValue)
            End If
        End If

        ' Only the automatic choice is resolved here: LeftUpperRight True gives 1 and False gives
        ' -1. The codes -1, 1, 2 and 3 pass through unchanged.
        If PlaceType = 0 Then
            If LeftUpperRight Then
                PlaceType = 1
            Else
                PlaceType = -1
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each option handler resets both flags, the panel visibility, PlaceType and the preview
    ''' image, so the last option clicked decides the mode.
    ''' </summary>
    Private Sub RadioButtonAuto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAuto.Click
        If RadioButtonAuto.Checked Then
            Panel2.Visible = False
            Panel3.Visible = False
            Use2walls = False
            User1wall = False
            PlaceType = 0
            PictureBox1.Image = ImageListCase.Images(1)
        End If
    End Sub

    Private Sub RadioButtonLeft_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonLeft.Click
        If RadioButtonLeft.Checked Then
            Panel2.Visible = False
            Panel3.Visible = False
            Use2walls = False
            User1wall = False
            PlaceType = -1
            PictureBox1.Image = ImageListCase.Images(0)
        End If
    End Sub

    Private Sub RadioButtonRight_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonRight.Click
        If RadioButtonRight.Checked Then
            Panel2.Visible = False
            Panel3.Visible = False
            Use2walls = False
            User1wall = False
            PlaceType = 1
            PictureBox1.Image = ImageListCase.Images(1)

        End If
    End Sub

    Private Sub RadioButtonOneWall_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonOneWall.Click
        If RadioButtonOneWall.Checked = True Then
            Panel2.Visible = True
            Panel3.Visible = False
            Use2walls = False
            User1wall = True
            PlaceType = 2
            ' GroupBox1 is shown by both the one-wall and the two-wall options, and no handler
            ' here hides it again.
            GroupBox1.Visible = True
            PictureBox1.Image = ImageListCase.Images(2)

        End If
    End Sub

    Private Sub RadioButtonTwoWalls_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTwoWalls.Click
        If RadioButtonTwoWalls.Checked Then
            Panel2.Visible = False
            Panel3.Visible = True
            Use2walls = True
            User1wall = False
            PlaceType = 3
            GroupBox1.Visible = True
            PictureBox1.Image = ImageListCase.Images(3)
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getvals = True
        ' Hide ends the modal ShowDialog but leaves the text boxes readable for GetForm in the
        ' constructor.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub TXT_W1_1_Validated(sender As Object, e As EventArgs) Handles TXT_W1_1.Validated
        ' Clears any message left by the Validating handler once the value has passed.
        ErrorProvider1.SetError(sender, "")
        Dim mytxt As Double = sender.text
        Xwall1 = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Text that does not convert to Double throws inside the Try, just like an out-of-range value,
    ''' so both give the same error. Setting e.Cancel keeps the focus in the box.
    ''' </summary>
    Private Sub TXT__W1_1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_W1_1.Validating
        Dim WWall As Double = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.W
        Try
            Dim mytxt As Double = sender.text
            If mytxt > MyXmin And (mytxt + WWall) < MyXmax Then
                Return
            Else
                Throw New Exception("Value not between the limits")
            End If
        Catch exp As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exp.Message)
        End Try

    End Sub
    Private Sub TXT_W1_2_Validated(sender As Object, e As EventArgs) Handles TXT_W1_2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mytxt As Double = sender.text
        ' This box holds the first of the two walls, so it writes Xwall1, not a separate field.
        Xwall1 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT__W1_2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_W1_2.Validating
        Dim WWall As Double = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.W
        Try
            Dim mytxt As Double = sender.text
            If mytxt > MyXmin And mytxt + WWall < MyXmax Then
                Return
            Else
                Throw New Exception("Value not between the limits")
            End If
        Catch exp As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exp.Message)
        End Try

    End Sub

    Private Sub TXT_W2_2_Validated(sender As Object, e As EventArgs) Handles TXT_W2_2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mytxt As Double = sender.text
        ' These live updates are overwritten by GetForm when OK is pressed.
        Xwall2 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT__W2_2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_W2_2.Validating
        Dim WWall As Double = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.W

        Try
            Dim mytxt As Double = sender.text
            If mytxt > MyXmin And mytxt + WWall < MyXmax Then
                Return
            Else
                Throw New Exception("Value not between the limits")
            End If
        Catch exp As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exp.Message)
        End Try
    End Sub

    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The shared flag is set while the form is loaded and cleared when OK or Cancel hides the
        ' form.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
