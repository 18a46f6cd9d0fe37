' Shows a concrete section in a picture box and lets the user add reinforcement by clicking on it.
' The section constructor copies the given section into MySEC, builds DetailSec from it and opens
' the form modally, and each paint redraws DetailSec at a scale fitted to the picture box. Mouse
' movement converts pixels to section millimetres, updates the coordinate labels and, while an add
' command is active, builds preview bars in tempBars. Clicks collect points in Spos1 and Spos2,
' counted by ClickIs; a finished layer goes through FRM_ReinforcementLayerEdit, is appended to
' MySEC.UserRebars, and DetailSec is rebuilt.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_DrawConcreteSection
    Dim MySEC As ConcreteSection
    Dim DetailSec As ConcreteDetailedSection
    Dim LocalInfo As ProjectInformation
    Dim SCL As Double

    ''' <summary>
    ''' Active add command: 0 means none, otherwise one of the COMM_Draw_ values below; Paint draws
    ''' the preview only when it is 1 or more.
    ''' </summary>
    Dim COMM_Current As Integer = 0

    Dim COMM_Draw_RebarLine As Integer = 1
    Dim COMM_Draw_RebarSingle As Integer = 2
    Dim COMM_Draw_RebarCircle As Integer = 3


    ''' <summary>
    ''' Preview bars filled by Add_ReinforcementLine during mouse movement and drawn by Paint; they
    ''' are not stored in MySEC.
    ''' </summary>
    Dim tempBars() As RebarPositioned
    Dim tempLR As ReinforcementLayer

    Dim Spos1 As sNode
    Dim Spos2 As sNode
    ''' <summary>
    ''' Clicks made in the current command; set back to 0 once a layer has been added.
    ''' </summary>
    Dim ClickIs As Integer = 0

    ''' <summary>
    ''' Section view passed to Draw and stored as Placement on preview layers.
    ''' </summary>
    Dim CUR_SEC_VIEW As Integer = 0

    Dim isBeam As Boolean

    Dim nWgeneral As Integer
    Dim CurrentConcreteCode As Integer

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    ''' <param name="xDoc">The xdoc.</param>
    ''' <param name="node">The node.</param>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()

        InitializeComponent()
        InitFormLocale()


        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub New(ByRef MyC As Object)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        LocalInfo = Nothing

        MySEC = New ConcreteSection(0)
        ' Copy is called late-bound on MyC with the new section as its argument.
        MyC.Copy(MySEC)

        DetailSec = New ConcreteDetailedSection
        DetailSec.SetFromConcreteSection(MySEC, 0, True, False, True, 0, True _
                , 1, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        ' The form opens modally, so this constructor returns only after it closes.
        ShowDialog()

    End Sub

    Private Sub PIC1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PIC_Draw1.Paint
        ' Any drawing error jumps to the end, leaving the rest of the frame unpainted.
        On Error GoTo 10
        ' The scale is refit on every paint so the drawing follows the picture box size.
        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)

        Dim tempA As Boolean = False
        Dim tempB As Boolean = True
        DetailSec.Draw(e.Graphics, tempA, tempB, SCL, 0, 0, LocalInfo, DetailSec.GRP, CUR_SEC_VIEW, False, False)

        DetailSec.DrawSelectedDetectionPaths(e.Graphics)

        If Not COMM_Current < 1 Then
            DetailSec.DrawPositionedRebars(e.Graphics, tempBars, False, 0, 0, SCL, Math.Max(SCL, 1) * 10, LocalInfo, Color.Black)
        End If



10:
    End Sub
    Public Sub PIC1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.MouseMove

        On Error Resume Next

        Call DetailSec.SetDetectionStates(e.X, e.Y)
        Me.PIC_Draw1.Invalidate()

        ' Pixels become section coordinates, with y flipped; e.g. SCL 2, Left -150, Top 300, pixel
        ' (100, 100) gives x -100 mm and y 250 mm.
        Dim X As Double = Math.Round(LocalInfo.Left + e.X / SCL, 0)
        Dim y As Double = Math.Round(LocalInfo.Top - e.Y / SCL, 0)

        LAB_X.Text = "x: " & X & " mm"

        LAB_Y.Text = "y: " & y & " mm"

        Dim tempS As String = DetailSec.ReturnRebarDetectionString()

        Select Case COMM_Current

            Case Is = COMM_Draw_RebarLine
                ' No start point yet, so only a prompt is shown and no preview is built.
                If ClickIs < 1 Then
                    tempS = "Select 1st point for rebar line"
                End If

                ' After the first click the cursor is the provisional end point, giving a 4-bar
                ' preview from Spos1 sized like the first top rebar.
                If ClickIs = 1 Then
                    tempS = "Select 2nd point for rebar line"
                    Spos2.x = X
                    Spos2.y = y

                    tempBars = Nothing
                    Dim tempLR As New ReinforcementLayer
                    tempLR.X1 = Spos1.x
                    tempLR.Y1 = Spos1.y

                    tempLR.X2 = Spos2.x
                    tempLR.Y2 = Spos2.y

                    tempLR.nBars = 4
                    tempLR.R = MySEC.RStop(0).R
                    tempLR.Placement = CUR_SEC_VIEW

                    tempBars = Nothing
                    DetailSec.Add_ReinforcementLine(tempLR, "temp", tempBars)
                End If

            Case Is = COMM_Draw_RebarSingle
                tempS = "Select point to add rebar"
                ' Single mode sets ClickIs back to 0 after each add, so this preview bar follows
                ' the cursor.
                If ClickIs < 1 Then

                    Spos1.x = X
                    Spos1.y = y


                    Dim tempLR As ReinforcementLayer
                    tempLR.X1 = Spos1.x
                    tempLR.Y1 = Spos1.y

                    tempLR.nBars = 1
                    tempLR.R = MySEC.RStop(0).R
                    tempLR.Placement = CUR_SEC_VIEW

                    tempBars = Nothing
                    DetailSec.Add_ReinforcementLine(tempLR, "temp", tempBars)

                End If

        End Select

        TXT_Detect.Text = tempS

    End Sub

    Private Sub PIC_Draw1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
                                        Handles PIC_Draw1.MouseClick
        On Error Resume Next
        Dim X As Double = Math.Round(LocalInfo.Left + e.X / SCL, 0)
        Dim y As Double = Math.Round(LocalInfo.Top - e.Y / SCL, 0)

        Select Case COMM_Current

            Case Is = COMM_Draw_RebarLine

                ClickIs += 1


                ' The first click only records the start point and repaints.
                If ClickIs = 1 Then
                    Spos1.x = X
                    Spos1.y = y
                    Call PIC_Draw1.Invalidate()
                    Exit Sub
                End If


                If ClickIs = 2 Then
                    Spos2.x = X
                    Spos2.y = y

                    Dim LRL As New ReinforcementLayer
                    LRL.X1 = Spos1.x
                    LRL.Y1 = Spos1.y
                    LRL.X2 = Spos2.x
                    LRL.Y2 = Spos2.y
                    LRL.nBars = 4

                    LRL.R = MySEC.RStop(0).R
                    ' The layer is passed as Object to the edit form and read back from My after
                    ' the form is built.
                    Dim My As Object = LRL

                    Dim MyForm As New FRM_ReinforcementLayerEdit(My)


                    LRL = My
                    Dim MyEdit As FRM_ReinforcementLayerEdit = MyForm
                    ' AddReinforcementLine appends an entry; the last index is then overwritten
                    ' with a copy of the layer.
                    Call MySEC.AddReinforcementLine()


                    Dim tempIndex As Integer = MySEC.UserRebars.Count - 1
                    MySEC.UserRebars.Item(tempIndex) = copyReinforcmentLayer(LRL)

                    ' DetailSec is rebuilt from MySEC so the new layer appears in the drawing.
                    Call ResetDetailedSection()

                    ClickIs = 0
                    Call ResetAddCommands()
                    Me.Invalidate()
                    PIC_Draw1.Invalidate()
                End If

            Case Is = COMM_Draw_RebarSingle

                ClickIs += 1


                ' ClickIs is at least 1 right after the increment, so each click adds one bar at
                ' the clicked point.
                If ClickIs >= 1 Then


                    Dim LRL As New ReinforcementLayer
                    Spos1.x = X
                    Spos1.y = y
                    LRL.X1 = Spos1.x
                    LRL.Y1 = Spos1.y
                    LRL.X2 = Spos2.x
                    LRL.Y2 = Spos2.y
                    LRL.nBars = 1
                    LRL.R = MySEC.RStop(0).R

                    Dim My As Object = LRL

                    Dim MyForm As New FRM_ReinforcementLayerEdit(My)


                    LRL = My
                    Dim MyEdit As FRM_ReinforcementLayerEdit = MyForm
                    Call MySEC.AddReinforcementLine()


                    Dim tempIndex As Integer = MySEC.UserRebars.Count - 1
                    MySEC.UserRebars.Item(tempIndex) = copyReinforcmentLayer(LRL)

                    Call ResetDetailedSection()

                    ClickIs = 0
                    Call ResetAddCommands()

                    Me.Invalidate()
                    PIC_Draw1.Invalidate()
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Clearing COMM_Current stops Paint from drawing the preview and the mouse handlers from
    ''' collecting points.
    ''' </summary>
    Private Sub ResetAddCommands()
        TOG_Add_Circular.Pressed = False
        TOG_Add_Line.Pressed = False
        TOG_Add_Single.Pressed = False
        COMM_Current = 0
    End Sub
    Private Sub ResetDetailedSection()
        Dim tempB As Boolean = True
        ' The third argument is True unless the section uses user rebars.
        If MySEC.UseUserRebars Then
            tempB = False
        End If
        If DetailSec Is Nothing Then DetailSec = New ConcreteDetailedSection
        ' Unlike the constructor, this passes isBeam and MyRCsolver.GeneralMode; a missing
        ' DetailSec is created first.
        DetailSec.SetFromConcreteSection(MySEC, 0, tempB, False, True, 0, isBeam _
                                         , MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub PIC_Draw1_MouseDoubleClick(sender As Object, e As EventArgs) Handles PIC_Draw1.DoubleClick

    End Sub

End Class
End Namespace
