' Holds graph helpers: GraphScale stores limits and tick spacing for an X and a Y axis, copies
' them to and from the ZedGraph pane of a CorrelationValuePicker, and saves or restores them as
' XML. The PlotTube routines and PlotTube_SISGEO draw a top view of a round tube with four small
' circles on its rim and A+/A-/B+/B- labels, placing every element through Alveole, which turns an
' angle in degrees and a radius into an offset from the tube centre. ColorFromAhsb builds a Color
' from alpha, hue, saturation and brightness.
Imports DEEPEX2014.MOD_InclinoViewer
Imports ZedGraph
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_Graph


    ''' <summary>
    ''' One axis setup for a graph; the IsCustom flag of each axis decides whether PassToValuePicker
    ''' overrides the pane's scale, and WriteToXML and ReadXml must keep the same element names for
    ''' the fields.
    ''' </summary>
    Public Class GraphScale
        Public TYPE As Integer
        ''' <summary>
        ''' Limits and tick spacing for one axis; because Xaxis and Yaxis are fields of a Structure
        ''' type, their members can be assigned in place as the methods below do.
        ''' </summary>
        Public Structure AxisSetup
            Dim IsCustom As Boolean
            Dim Max As Double
            Dim Min As Double
            Dim TickBig As Double
            Dim TickSmall As Double
        End Structure
        Public Xaxis As AxisSetup
        Public Yaxis As AxisSetup

        ''' <summary>
        ''' Leaves both axes non-custom with all limits 0, so PassToValuePicker changes nothing
        ''' until an axis is marked custom.
        ''' </summary>
        Sub New()
        End Sub

        Sub New(ByVal U As Integer, ByVal IsHorizontal As Boolean)
            Xaxis.IsCustom = False
            Yaxis.IsCustom = False

            Dim uMax, uMin, uGrosTick, uPetitTick As Double
            ' U = 3 gives -1..1 with major ticks 0.5 and minor 0.1, U = 2 gives -30..30 with ticks
            ' 10 and 5; any other U leaves all four values at 0.
            Select Case U
                Case 3
                    uMax = 1 : uMin = -1 : uGrosTick = 0.5 : uPetitTick = 0.1
                Case 2
                    uMax = 30 : uMin = -30 : uGrosTick = 10 : uPetitTick = 5
            End Select

            ' The preset goes to Xaxis when IsHorizontal is False and to Yaxis otherwise; the
            ' other axis stays at zero, and neither is custom, so the preset has no effect on a
            ' pane until IsCustom is set.
            If Not IsHorizontal Then
                Xaxis.Max = uMax : Xaxis.Min = uMin : Xaxis.TickBig = uGrosTick : Xaxis.TickSmall = uPetitTick
            Else
                Yaxis.Max = uMax : Yaxis.Min = uMin : Yaxis.TickBig = uGrosTick : Yaxis.TickSmall = uPetitTick
            End If
        End Sub

        ''' <summary>
        ''' Captures the pane's current X and Y scale into this object without touching IsCustom. On
        ''' Error Resume Next makes any failing read skip silently to the next line, so some fields
        ''' can keep their old values.
        ''' </summary>
        Public Sub SetParametersFromCorrelationControl(ByRef c As correlationControl.CorrelationValuePicker)
            On Error Resume Next
            Xaxis.Max = c.GraphControl.GraphPane.XAxis.Scale.Max
            Xaxis.Min = c.GraphControl.GraphPane.XAxis.Scale.Min
            Xaxis.TickSmall = c.GraphControl.GraphPane.XAxis.Scale.MinorUnit
            Xaxis.TickBig = c.GraphControl.GraphPane.XAxis.Scale.MajorUnit
            Yaxis.Max = c.GraphControl.GraphPane.YAxis.Scale.Max
            Yaxis.Min = c.GraphControl.GraphPane.YAxis.Scale.Min
            Yaxis.TickSmall = c.GraphControl.GraphPane.YAxis.Scale.MinorUnit
            Yaxis.TickBig = c.GraphControl.GraphPane.YAxis.Scale.MajorUnit
        End Sub

        ''' <summary>
        ''' Only axes whose IsCustom is True are pushed into the pane; a non-custom axis leaves the
        ''' pane's scale as it was. No redraw call is made here.
        ''' </summary>
        Public Sub PassToValuePicker(ByRef c As correlationControl.CorrelationValuePicker)
            If Xaxis.IsCustom = True Then
                c.GraphControl.GraphPane.XAxis.Scale.Max = Xaxis.Max
                c.GraphControl.GraphPane.XAxis.Scale.Min = Xaxis.Min
                c.GraphControl.GraphPane.XAxis.Scale.MinorUnit = Xaxis.TickSmall
                c.GraphControl.GraphPane.XAxis.Scale.MajorUnit = Xaxis.TickBig
            End If
            If Yaxis.IsCustom = True Then
                c.GraphControl.GraphPane.YAxis.Scale.Max = Yaxis.Max
                c.GraphControl.GraphPane.YAxis.Scale.Min = Yaxis.Min
                c.GraphControl.GraphPane.YAxis.Scale.MinorUnit = Yaxis.TickSmall
                c.GraphControl.GraphPane.YAxis.Scale.MajorUnit = Yaxis.TickBig
            End If
        End Sub

        ''' <summary>
        ''' Writes a GraphScale element with an id attribute and eleven child elements; numbers and
        ''' Booleans become text through VB's implicit conversion, Booleans as True or False.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef iD As String)
            x.WriteStartElement("GraphScale")
            x.WriteAttributeString("id", iD)
            x.WriteElementString("Type", TYPE)
            x.WriteElementString("X_IsCustom", Xaxis.IsCustom)
            x.WriteElementString("X_Max", Xaxis.Max)
            x.WriteElementString("X_Min", Xaxis.Min)
            x.WriteElementString("X_TickSmall", Xaxis.TickSmall)
            x.WriteElementString("X_TickBig", Xaxis.TickBig)

            x.WriteElementString("Y_IsCustom", Yaxis.IsCustom)
            x.WriteElementString("Y_Max", Yaxis.Max)
            x.WriteElementString("Y_Min", Yaxis.Min)
            x.WriteElementString("Y_TickSmall", Yaxis.TickSmall)
            x.WriteElementString("Y_TickBig", Yaxis.TickBig)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child nodes of a GraphScale element and matches each by LocalName; unknown
        ''' names are ignored and absent ones keep the current value. InnerText is converted
        ''' implicitly, so text that is not a valid number or Boolean throws.
        ''' </summary>
        Public Sub ReadXml(ByRef xL As XmlNodeList)
            For Each x As XmlNode In xL
                Select Case x.LocalName
                    Case "Type" : TYPE = x.InnerText
                    Case "X_IsCustom" : Xaxis.IsCustom = x.InnerText
                    Case "X_Max" : Xaxis.Max = x.InnerText
                    Case "X_Min" : Xaxis.Min = x.InnerText
                    Case "X_TickSmall" : Xaxis.TickSmall = x.InnerText
                    Case "X_TickBig" : Xaxis.TickBig = x.InnerText
                    Case "Y_IsCustom" : Yaxis.IsCustom = x.InnerText
                    Case "Y_Max" : Yaxis.Max = x.InnerText
                    Case "Y_Min" : Yaxis.Min = x.InnerText
                    Case "Y_TickSmall" : Yaxis.TickSmall = x.InnerText
                    Case "Y_TickBig" : Yaxis.TickBig = x.InnerText
                End Select
            Next
        End Sub
    End Class

    Public Enum TypeCouleur
        Choose = 0
        Rainbow = 1
        Gradient = 2
        Greyscale = 3
    End Enum

    Public Const Graph_Type_CUMULATIVE = 0
    Public Const Graph_Type_ROTATED = 1
    Public Const Graph_Type_INCREMENTAL = 2
    Public Const Graph_Type_DIFFERENCE = 3
    Public Const Graph_Type_POLAR = 4
    Public Const Graph_Type_CHECKSUM = 5
    Public Const Graph_Type_VERTICAL = 6
    Public Const Graph_Type_VECTOR = 7
    Public Const Graph_Type_INCREMENTAL_DISP = 8

    ''' <summary>
    ''' Besides naming a graph type, this value is used as the red channel of the tube background
    ''' colour in the PlotTube routines and PlotTube_SISGEO, so changing it recolours them.
    ''' </summary>
    Public Const Graph_Type_CUMULATIVE_A = 100
    Public Const Graph_Type_CUMULATIVE_B = 101
    Public Const Graph_Type_DISPLACEMENT_X = 102
    Public Const Graph_Type_DISPLACEMENT_Y = 103
    Public Const Graph_Type_TOP_VIEW = 104
    Public Const Graph_Type_SETTLEMENT = 105

    ''' <summary>
    ''' Draws the tube on a 128x128 surface at the origin, clearing it first: a ring of radius 40
    ''' centred at (63,63), four small circles on the ring at A, A+90, A+180 and A+270 degrees, an
    ''' optional gray bar, and the four labels just outside the ring. A rotates the whole figure
    ''' clockwise from straight up.
    ''' </summary>
    Public Sub PlotTube(ByRef G As Graphics, A As Integer, B As Boolean)
        Dim MyFont As New Font("Arial", 8, FontStyle.Bold)
        Dim R As Integer = 40

        Dim MyWidth, MyHeight As Integer
        MyWidth = 128
        MyHeight = 128

        Dim MyX, MyY As Integer
        ' MyX = 64, so MyXR = 63, matching the ring centre 23 + 80/2 used by the ellipse calls.
        MyX = MyWidth / 2
        MyY = MyHeight / 2

        Dim MyXR As Integer = MyX - 1
        Dim MyYR As Integer = MyY - 1

        Dim Capt As Point

        Dim CR As New Pen(Color.Black, 1.6)
        Dim CF As New SolidBrush(Color.Gold)

        Dim TR As New Pen(Color.Gray, 16)
        Dim TF As New SolidBrush(Color.Gray)

        Dim TubeEP As New Pen(Color.Black, 1)
        Dim TubeEF As Color

        TubeEF = Color.FromArgb(255, Graph_Type_CUMULATIVE_A, 139, 203)
        G.Clear(TubeEF)

        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        G.DrawEllipse(CR, 23, 23, 80, 80)

        ' Each 20x20 circle's corner is 53 + X, 53 - Y, so its centre 63 + X, 63 - Y lies on the
        ' ring; Y is subtracted because screen Y grows downward. For A = 0 the first centre is
        ' (63, 23), the top of the ring.
        Capt = MOD_Graph.Alveole(A, R)

        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 90, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 180, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 270, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        ' Filling the disc after the four circles paints over their inner halves and the inner
        ' half of the ring outline, so each circle shows only as a half-circle outside the rim;
        ' moving this fill earlier would leave the full circles visible.
        G.FillEllipse(CF, 23, 23, 80, 80)

        ' When B is set, a 16-pixel gray bar with round caps runs from the centre to radius 39 at
        ' angles A and A+180, and a gray disc of diameter 40 covers its middle.
        If B Then
            TR.EndCap = Drawing2D.LineCap.Round

            Capt = MOD_Graph.Alveole(A, R - 1)
            G.DrawLine(TR, MyXR, MyYR, MyXR + Capt.X, MyYR - Capt.Y)

            Capt = MOD_Graph.Alveole(A + 180, R - 1)
            G.DrawLine(TR, MyXR, MyYR, MyXR + Capt.X, MyYR - Capt.Y)

            G.DrawEllipse(TubeEP, 43, 43, 40, 40)
            G.FillEllipse(TF, 43, 43, 40, 40)
        End If

        ' SENS DES ENFONCEMENTS
        Dim MyRect As New Rectangle(10, 10, 30, 30)
        Dim MySF As New StringFormat
        MySF.Alignment = StringAlignment.Center
        MySF.LineAlignment = StringAlignment.Center

        ' RECTANGLE GENERAL
        Capt = MOD_Graph.Alveole(A + 90, R + 15)
        ' Labels sit 55 pixels (R + 15) from the centre, each centred in a 20x20 box around the
        ' Alveole point; B labels use A+90 and A+270, A labels A and A+180.
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("B+", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 270, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("B-", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("A+", MyFont, Brushes.Black, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 180, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("A-", MyFont, Brushes.Black, MyRect, MySF)
        ' Every pen, brush, font and format created here is disposed; G was supplied by the caller
        ' and is left open.
        MyFont.Dispose() : CR.Dispose() : CF.Dispose() : TR.Dispose() : TF.Dispose() : TubeEP.Dispose() : MySF.Dispose()
    End Sub

    ''' <summary>
    ''' Same figure as the 128-pixel overload, but offset by (Xleft, Ytop), sized by Scale and drawn
    ''' without clearing G, so it can go into a larger picture. The circle at angle A is filled red
    ''' instead of gold. Numbered labels are added when MyIN's brand starts with SISGEO and it does
    ''' not use a probe config file.
    ''' </summary>
    Public Sub PlotTube(ByRef G As Graphics, A As Integer, B As Boolean, Xleft As Integer, Ytop As Integer, ByRef MyIN As Inclino, Optional Scale As Double = 1)

        ' Each size is multiplied by Scale and rounded to Integer on its own; Scale 2 gives R =
        ' 80, a ring of diameter 160 at offset 46, and circles of 40.
        Dim R As Integer = 40 * Scale

        Dim MyWidth, MyHeight As Integer
        MyWidth = 128 * Scale
        MyHeight = 128 * Scale

        Dim MyX, MyY As Integer
        MyX = MyWidth / 2
        MyY = MyHeight / 2

        Dim MyXR As Integer = MyX - 1
        Dim MyYR As Integer = MyY - 1

        Dim Capt As Point

        Dim CR As New Pen(Color.Black, 1.6)
        Dim CF As New SolidBrush(Color.Gold)

        Dim TR As New Pen(Color.Gray, 16)
        Dim TF As New SolidBrush(Color.Gray)

        Dim TubeF As New SolidBrush(Color.Red)

        Dim TubeEP As New Pen(Color.Black, 1)
        Dim TubeEF As Color

        TubeEF = Color.FromArgb(255, Graph_Type_CUMULATIVE_A, 139, 203)

        ' T1 to T6 are the fixed sizes of the 128-pixel overload (ring 80, circle 20, centre disc
        ' 40, circle corner 53, disc corner 43, ring corner 23), scaled the same way.
        Dim T1 As Integer = 80 * Scale
        Dim T2 As Integer = 20 * Scale
        Dim T3 As Integer = 40 * Scale
        Dim T4 As Integer = 53 * Scale
        Dim T5 As Integer = 43 * Scale
        Dim T6 As Integer = 23 * Scale

        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        G.DrawEllipse(CR, Xleft + T6, Ytop + T6, T1, T1)

        Capt = MOD_Graph.Alveole(A, R)
        G.DrawEllipse(CR, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)
        G.FillEllipse(TubeF, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)

        Capt = MOD_Graph.Alveole(A + 90, R)
        G.DrawEllipse(CR, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)
        G.FillEllipse(CF, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)

        Capt = MOD_Graph.Alveole(A + 180, R)
        G.DrawEllipse(CR, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)
        G.FillEllipse(CF, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)

        Capt = MOD_Graph.Alveole(A + 270, R)
        G.DrawEllipse(CR, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)
        G.FillEllipse(CF, Xleft + T4 + Capt.X, Ytop + T4 - Capt.Y, T2, T2)

        G.FillEllipse(CF, Xleft + T6, Ytop + T6, T1, T1)

        If B Then
            TR.EndCap = Drawing2D.LineCap.Round

            Capt = MOD_Graph.Alveole(A, R - 1)
            G.DrawLine(TR, Xleft + MyXR, Ytop + MyYR, Xleft + MyXR + Capt.X, Ytop + MyYR - Capt.Y)

            Capt = MOD_Graph.Alveole(A + 180, R - 1)
            G.DrawLine(TR, Xleft + MyXR, Ytop + MyYR, Xleft + MyXR + Capt.X, Ytop + MyYR - Capt.Y)

            G.DrawEllipse(TubeEP, Xleft + T5, Ytop + T5, T3, T3)
            G.FillEllipse(TF, Xleft + T5, Ytop + T5, T3, T3)
        End If

        ' SENS DES ENFONCEMENTS
        Dim MySF As New StringFormat
        ' The font size, the label offset R + 20 and the 26x26 label box stay fixed whatever Scale
        ' is, so at large Scale the labels sit relatively closer to the ring.
        Dim MyFont As New Font("Arial", 10, FontStyle.Bold)
        Dim MyRect As Rectangle

        MySF.Alignment = StringAlignment.Center
        MySF.LineAlignment = StringAlignment.Center

        ' RECTANGLE GENERAL
        Capt = MOD_Graph.Alveole(A + 90, R + 20)
        MyRect = New Rectangle(Xleft + MyXR + Capt.X - 13, Ytop + MyYR - Capt.Y - 13, 26, 26)
        G.DrawString("B+", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 270, R + 20)
        MyRect = New Rectangle(Xleft + MyXR + Capt.X - 13, Ytop + MyYR - Capt.Y - 13, 26, 26)
        G.DrawString("B-", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A, R + 20)
        MyRect = New Rectangle(Xleft + MyXR + Capt.X - 13, Ytop + MyYR - Capt.Y - 13, 26, 26)
        G.DrawString("A+", MyFont, Brushes.Black, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 180, R + 20)
        MyRect = New Rectangle(Xleft + MyXR + Capt.X - 13, Ytop + MyYR - Capt.Y - 13, 26, 26)
        G.DrawString("A-", MyFont, Brushes.Black, MyRect, MySF)

        ' ToUpper makes the brand match case-insensitive. By default the circle at A shows (3), at
        ' A+180 (1), at A+90 (4) and at A+270 (2); SISGEO_DIR_A = 1 swaps (1) and (3),
        ' SISGEO_DIR_B = 1 swaps (2) and (4), and any other value keeps the defaults.
        If MyIN.Brand.ToUpper.StartsWith("SISGEO") And Not MyIN.UseProbeConfigFile Then
            Dim BP, AP As String
            Dim A_MINUS, A_PLUS As String
            A_MINUS = "(3)"
            A_PLUS = "(1)"
            If MyIN.SISGEO_DIR_A = 1 Then
                A_PLUS = "(3)"
                A_MINUS = "(1)"
            End If
            ' The leading CR LF makes a two-line string; with vertical centring the number lands
            ' in the lower half of its box, just below the circle's centre.
            BP = Chr(13) & Chr(10) & "(4)"
            AP = Chr(13) & Chr(10) & "(2)"
            If MyIN.SISGEO_DIR_B = 1 Then
                AP = Chr(13) & Chr(10) & "(4)"
                BP = Chr(13) & Chr(10) & "(2)"
            End If


            ' This box does scale: at Scale 1 it is 26 wide with T8 = 13, centred on the circle at
            ' radius R.
            Dim T7 As Integer = 26 * Scale
            Dim T8 As Integer = T7 / 2

            Capt = MOD_Graph.Alveole(A + 90, R)
            MyRect = New Rectangle(Xleft + MyXR + Capt.X - T8, Ytop + MyYR - Capt.Y - T8, T7, T7)
            G.DrawString(BP, MyFont, Brushes.Blue, MyRect, MySF)

            Capt = MOD_Graph.Alveole(A + 270, R)
            MyRect = New Rectangle(Xleft + MyXR + Capt.X - T8, Ytop + MyYR - Capt.Y - T8, T7, T7)
            G.DrawString(AP, MyFont, Brushes.Blue, MyRect, MySF)

            ' A_MINUS is drawn at angle A, beside the outer A+ label, and A_PLUS at A+180, beside
            ' A-.
            Capt = MOD_Graph.Alveole(A, R)
            MyRect = New Rectangle(Xleft + MyXR + Capt.X - T8, Ytop + MyYR - Capt.Y - T8, T7, T7)
            G.DrawString(A_MINUS, MyFont, Brushes.Black, MyRect, MySF)

            Capt = MOD_Graph.Alveole(A + 180, R)
            MyRect = New Rectangle(Xleft + MyXR + Capt.X - T8, Ytop + MyYR - Capt.Y - T8, T7, T7)
            G.DrawString(A_PLUS, MyFont, Brushes.Black, MyRect, MySF)
        End If
        MyFont.Dispose() : CR.Dispose() : CF.Dispose() : TR.Dispose() : TF.Dispose() : TubeF.Dispose() : TubeEP.Dispose() : MySF.Dispose()
    End Sub

    ''' <summary>
    ''' Like the 128-pixel PlotTube (origin, cleared first, all circles gold), but it always adds
    ''' the numbered labels from SISGEO_DIR_A and SISGEO_DIR_B without checking the brand. Each
    ''' direction gets a letter label at radius 55 and a number label at radius 40, both in 20x20
    ''' boxes.
    ''' </summary>
    Public Sub PlotTube_SISGEO(ByRef G As Graphics, A As Integer, B As Boolean, ByRef MyIN As Inclino)
        Dim MyFont As New Font("Arial", 8, FontStyle.Bold)
        Dim R As Integer = 40

        Dim MyWidth, MyHeight As Integer
        MyWidth = 128
        MyHeight = 128

        Dim MyX, MyY As Integer
        MyX = MyWidth / 2
        MyY = MyHeight / 2

        Dim MyXR As Integer = MyX - 1
        Dim MyYR As Integer = MyY - 1

        Dim Capt As Point

        Dim CR As New Pen(Color.Black, 1.6)
        Dim CF As New SolidBrush(Color.Gold)

        Dim TR As New Pen(Color.Gray, 16)
        Dim TF As New SolidBrush(Color.Gray)

        Dim TubeEP As New Pen(Color.Black, 1)
        Dim TubeEF As Color

        TubeEF = Color.FromArgb(255, Graph_Type_CUMULATIVE_A, 139, 203)
        G.Clear(TubeEF)

        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        G.DrawEllipse(CR, 23, 23, 80, 80)

        Capt = MOD_Graph.Alveole(A, R)

        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 90, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 180, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        Capt = MOD_Graph.Alveole(A + 270, R)
        G.DrawEllipse(CR, 53 + Capt.X, 53 - Capt.Y, 20, 20)
        G.FillEllipse(CF, 53 + Capt.X, 53 - Capt.Y, 20, 20)

        G.FillEllipse(CF, 23, 23, 80, 80)

        If B Then
            TR.EndCap = Drawing2D.LineCap.Round

            Capt = MOD_Graph.Alveole(A, R - 1)
            G.DrawLine(TR, MyXR, MyYR, MyXR + Capt.X, MyYR - Capt.Y)

            Capt = MOD_Graph.Alveole(A + 180, R - 1)
            G.DrawLine(TR, MyXR, MyYR, MyXR + Capt.X, MyYR - Capt.Y)

            G.DrawEllipse(TubeEP, 43, 43, 40, 40)
            G.FillEllipse(TF, 43, 43, 40, 40)
        End If

        ' SENS DES ENFONCEMENTS
        Dim MyRect As New Rectangle(10, 10, 30, 30)
        Dim MySF As New StringFormat
        MySF.Alignment = StringAlignment.Center
        MySF.LineAlignment = StringAlignment.Center

        Dim BP, AP As String
        Dim A_MINUS, A_PLUS As String
        A_MINUS = "(3)"
        A_PLUS = "(1)"
        ' Same numbering rule as the scaled PlotTube: (3) at A, (1) at A+180, (4) at A+90, (2) at
        ' A+270, with a flag equal to 1 swapping its pair.
        If MyIN.SISGEO_DIR_A = 1 Then
            A_PLUS = "(3)"
            A_MINUS = "(1)"
        End If
        BP = Chr(13) & Chr(10) & "(4)"
        AP = Chr(13) & Chr(10) & "(2)"
        If MyIN.SISGEO_DIR_B = 1 Then
            AP = Chr(13) & Chr(10) & "(4)"
            BP = Chr(13) & Chr(10) & "(2)"
        End If


        ' RECTANGLE GENERAL
        Capt = MOD_Graph.Alveole(A + 90, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("B+", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 90, R)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString(BP, MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 270, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("B-", MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 270, R)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString(AP, MyFont, Brushes.Blue, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("A+", MyFont, Brushes.Black, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A, R)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString(A_MINUS, MyFont, Brushes.Black, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 180, R + 15)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString("A-", MyFont, Brushes.Black, MyRect, MySF)

        Capt = MOD_Graph.Alveole(A + 180, R)
        MyRect = New Rectangle(MyXR + Capt.X - 10, MyYR - Capt.Y - 10, 20, 20)
        G.DrawString(A_PLUS, MyFont, Brushes.Black, MyRect, MySF)
        MyFont.Dispose() : CR.Dispose() : CF.Dispose() : TR.Dispose() : TF.Dispose() : TubeEP.Dispose() : MySF.Dispose()
    End Sub

    ''' <summary>
    ''' Computes X = R sin A and Y = R cos A with A in degrees, so 0 points up and angles grow
    ''' clockwise once callers subtract Y. The doubles are rounded when stored in the Point: A = 90,
    ''' R = 40 gives (40, 0), and A = 45 gives (28, 28) from 28.28. The Point is returned as Object
    ''' and converted back by the callers' assignments to Capt.
    ''' </summary>
    Public Function Alveole(ByVal A As Integer _
                             , ByVal R As Integer) As Object
        Dim MyPoint As Point
        MyPoint.X = R * Math.Sin(A * Math.PI / 180)
        MyPoint.Y = R * Math.Cos(A * Math.PI / 180)
        Return MyPoint
    End Function

    Public Sub Palette(ByVal N As Integer)

    End Sub

    ''' <summary>
    ''' Converts alpha 0-255, hue 0-360 degrees, and saturation and brightness 0-1 into a Color; b =
    ''' 0.5 with s = 1 gives a pure hue, b = 0 black and b = 1 white. Out-of-range arguments throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function ColorFromAhsb(ByVal a As Integer, ByVal h As Double, ByVal s As Double, ByVal b As Double) As Color

        If 0 > a Or 255 < a Then
            Throw New System.ArgumentOutOfRangeException("a", a, "Invalid Alpha Value")
        End If
        If 0.0 > h Or 360.0 < h Then
            Throw New System.ArgumentOutOfRangeException("h", h, "Invalid Hue Value")
        End If
        If 0.0 > s Or 1.0 < s Then
            Throw New System.ArgumentOutOfRangeException("s", s, "Invalid Saturation Value")
        End If
        If 0.0 > b Or 1.0 < b Then
            Throw New System.ArgumentOutOfRangeException("b", b, "Invalid Brightness Value")
        End If

        ' Zero saturation gives grey; Int truncates, so b = 0.5 yields 127, whereas the coloured
        ' path below rounds.
        If 0.0 = s Then
            Dim t As Integer = Int(b * 255.0)
            Return Color.FromArgb(a, t, t, t)
        End If

        Dim fMax, fMid, fMin As Double
        Dim iSextant, iMax, iMid, iMin As Integer

        ' fMax and fMin are the highest and lowest channel levels; in both branches fMax + fMin =
        ' 2b, so they sit symmetrically around b.
        If 0.5 < b Then
            fMax = b - (b * s) + s
            fMin = b + (b * s) - s
        Else
            fMax = b + (b * s)
            fMin = b - (b * s)
        End If

        ' The sextant picks which channel is highest and which lowest; h = 360 gives 6 and falls
        ' to Case Else like sextant 0, so 0 and 360 both give red.
        iSextant = Integer.Parse(Math.Floor(h / 60.0))
        ' These steps turn h into a position inside its sextant: subtracting 360 for the last
        ' sextant and an even offset for the others leaves h in [0,1) for even sextants and [-1,0)
        ' for odd ones, and the sign-flipped formula for odd sextants makes the middle channel
        ' fall across them.
        If 300.0 <= h Then
            h -= 360.0
        End If
        h /= 60.0
        h -= 2.0 * Double.Parse(Math.Floor(((iSextant + 1.0F) Mod 6.0F) / 2.0F))
        If 0 = iSextant Mod 2 Then
            fMid = h * (fMax - fMin) + fMin
        Else
            fMid = fMin - h * (fMax - fMin)
        End If

        ' Levels are scaled to 0-255 with VB's rounding to nearest, ties to even. For a = 255, h =
        ' 90, s = 1, b = 0.5: fMax = 1, fMin = 0, sextant 1, h = 1.5 - 2 = -0.5, fMid = 0.5, so
        ' iMid = 128 (127.5 rounded to even) and Case 1 returns (255, 128, 255, 0).
        iMax = fMax * 255
        iMid = fMid * 255
        iMin = fMin * 255

        Select Case iSextant
            Case 1
                Return Color.FromArgb(a, iMid, iMax, iMin)
            Case 2
                Return Color.FromArgb(a, iMin, iMax, iMid)
            Case 3
                Return Color.FromArgb(a, iMin, iMid, iMax)
            Case 4
                Return Color.FromArgb(a, iMid, iMin, iMax)
            Case 5
                Return Color.FromArgb(a, iMax, iMin, iMid)
            Case Else
                Return Color.FromArgb(a, iMax, iMid, iMin)
        End Select
    End Function

End Module
End Namespace
