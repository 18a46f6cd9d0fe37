' Shows a bar chart of statistics computed from an array of values, with optional vertical lines
' at a lower and an upper limit. The numeric constructor stores the values and gets a division
' width. It then runs the statistics routine, which fills PR, LIML, LIMU and the settings in GR,
' and sets up the series styles MyDF and DS1. The screen paint, clipboard copy and print handlers
' all draw from that shared state with DrawBarStatisticsGraph and DrawDataSeries. Each of them
' first resets the tops of the limit lines to GR.Ymax. A right click opens the context menu that
' leads to copy, print and graph editing.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports MODgraphs

Namespace DEEPEX2014
    Public Class FRM_StatisticsGraph

#Region " Windows Form Designer generated code "
        Private GR As GraphSetting
        Private MyDF As DataSeriesSettings
        Private MyType As Integer
        Private MyNXI As Integer
        Private DIV_X, DIV_Y As Double
        Private myXo, myYo As Integer
        Private ShowFail As Boolean = True
        Private myUU As Integer
        Private PR(), VAL(), LIML(), LIMU() As Double
        Private xVALI() As Double
        Private nMax1 As Integer
        Private nMin1 As Integer
        Private myTitle As String
        ''' <summary>
        ''' LX/LY and UX/UY are the two end points of the lower and upper limit lines: both X values
        ''' equal the limit, and Y runs from 0 up to the graph top.
        ''' </summary>
        Private LX(1), LY(1), UX(1), UY(1) As Double

        Private DS1 As DataSeriesSettings
        Private ShowUpperLimit1 As Boolean
        Private ShowLowerLimit1 As Boolean

        ''' <summary>
        ''' Passes the form, xDoc and node to AddControlFormToXml, then hands each top-level item of
        ''' CTMN_Right to RecurseMenuItemItemXml under the element that call returned; no values or
        ''' statistics are set up by this constructor.
        ''' </summary>
        Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            InitFormLocale()

            'Add any initialization after the InitializeComponent() call

            Dim ctmMenuNode As Xml.XmlElement = AddControlFormToXml(Me, xDoc, node)
            Dim oDE2014MenuItem As MenuItem
            For Each oDE2014MenuItem In CTMN_Right.MenuItems
                RecurseMenuItemItemXml(oDE2014MenuItem, xDoc, ctmMenuNode)
            Next

        End Sub

        Sub New(ByVal nXI As Integer, ByRef MyU As Integer, ByVal Xval() As Double, ByVal nMax As Integer, ByVal nMin As Integer, ByVal tempTitle As String, ByVal Llim As Double, ByVal Ulim As Double, ByVal ShowLlim As Boolean, ByVal ShowUlim As Boolean)
            MyBase.New()

            InitializeComponent()
            'Add any initialization after the InitializeComponent() call

            InitFormLocale()

            Dim Max1 As Double
            Dim Min1 As Double
            Dim i As Integer
            Dim e As PaintEventArgs

            MyNXI = nXI

            'numero di unita di base utilizzate
            myUU = Project3D.GeneralInfo.UnitSystem


            ' With no values the constructor stops here, leaving GR, MyDF and the result arrays
            ' unset for every later paint.
            If Xval Is Nothing Then Exit Sub

            ' Max1 and Min1 start at zero, so the scanned range always includes zero: values 3, 7,
            ' 5 give 0 to 7, and values -2, -5 give -5 to 0.
            For i = 0 To Xval.GetUpperBound(0)
                Max1 = System.Math.Max(Xval(i), Max1)
                Min1 = System.Math.Min(Xval(i), Min1)
            Next
            nMax1 = nMax : nMin1 = nMin

            'numero di intervalli per la funzione density x
            DIV_X = GetUnitDivision_Parameter(nXI, MyU, Min1, Max1, nMin, nMax)

            myTitle = tempTitle

            DefaultSingleDataSeriesSettings(MyDF, Color.Black)

            MyDF.MyPen.Color = Color.Red
            MyDF.MyPen.Width = 1
            MyDF.ForeColor = Color.Red
            MyDF.BackColor = Color.Blue
            MyDF.MyPen.Width = 2
            MyDF.MarkSize = 10
            MyDF.MarkStyle = 0
            MyDF.ShowYvalues = True

            ' xVALI ends up as the caller's own array, because the assignment replaces the one
            ' just allocated by ReDim.
            ReDim xVALI(Xval.GetUpperBound(0))
            xVALI = Xval
            ' Must run after xVALI, nMin1, nMax1, DIV_X and myTitle are set, since the statistics
            ' routine reads them.
            Call Call_StatisticalRoutines123(nXI)

            'Add Limits
            GR.LegendLocate = 3
            ' The tops of 20 set here overwrite the GR.Ymax just set by the statistics routine;
            ' each draw puts GR.Ymax back before drawing the lines.
            LX(0) = Llim : LX(1) = Llim
            LY(0) = 0 : LY(1) = 20
            UX(0) = Ulim : UX(1) = Ulim
            UY(0) = 0 : UY(1) = 20
            ShowLowerLimit1 = ShowLlim
            ShowUpperLimit1 = ShowUlim
            DefaultSingleDataSeriesSettings(DS1, Color.Black)
            DS1.ForeColor = Color.Black
            DS1.BackColor = Color.Red
            DS1.MyPen.Color = Color.Red
            DS1.ShowXvalues = True

            ' The origin sits 60 pixels from the left and 80 pixels above the bottom of the form;
            ' painting recomputes the Y part from the current height.
            myXo = 60 : myYo = Me.Height - 80
            MyNXI = nXI

            ' The paint handler never reads its event argument, so passing the unset e is enough
            ' to draw once here.
            Me.InvokePaint(Me, e)
        End Sub

#End Region

        ''' <summary>
        ''' Fills VAL, PR, LIML and LIMU from xVALI with the current unit system and the nMin1/nMax1
        ''' bounds. It then derives GR from PR and the limits, with DIV_X and 10.0 as division
        ''' arguments, sets the X title and lifts the limit lines to the graph top.
        ''' </summary>
        Private Sub Call_StatisticalRoutines123(ByRef nXI As Integer)
            'calculate statistics and get graph settings
            Call Calculate_StatisticsForX(xVALI, VAL, PR, LIML, LIMU, Project3D.GeneralInfo.UnitSystem, nXI, nMin1, nMax1)
            Call SetDefault_StatisticsGraphSettings(PR, LIML, LIMU, DIV_X, 10.0#, GR, nXI, True, Project3D.GeneralInfo.UnitSystem, myTitle)
            GR.Xtitle = myTitle

            LY(1) = GR.Ymax
            UY(1) = GR.Ymax
        End Sub

        Private Sub FRM_Graph_Paint(ByVal sender As Object, ByVal pe As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
            ' Draws on a new Graphics from the form rather than pe.Graphics, which is why callers
            ' can pass an unset event argument.
            Dim MyG As Graphics = Me.CreateGraphics
            Dim myW, myH As Integer

            myW = Me.Width : myH = Me.Height

            ' Any exception while drawing is caught and dropped, so a partly drawn graph can
            ' remain on screen.
            Try
                myYo = Me.Height - 80
                Call DrawBarStatisticsGraph(MyG, MyDF, GR, PR, LIML, LIMU, myXo, myYo, myW, myH, MyFontMedium, MyFontMedium)

                'check for upper and lower limits
                LY(1) = GR.Ymax
                UY(1) = GR.Ymax
                If ShowLowerLimit1 Then Call DrawDataSeries(MyG, myXo, myYo, DS1, GR, LX, LY, 1, MyFontMedium)
                If ShowUpperLimit1 Then Call DrawDataSeries(MyG, myXo, myYo, DS1, GR, UX, UY, 1, MyFontMedium)

            Catch ex As Exception

            End Try
            MyG.Dispose()

        End Sub

        ''' <summary>
        ''' Wipes the form to white and redraws, so the graph is rebuilt for the new width and
        ''' height.
        ''' </summary>
        Private Sub FRM_Graph_Rezise(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Dim MyG As Graphics = sender.CreateGraphics
            Dim pe As PaintEventArgs
            Dim myNstr As String

            MyG.Clear(Color.White)
            MyG.Dispose()

            Try
                Call InvokePaint(Me, pe)
            Catch ex As Exception
            End Try

        End Sub

        Private Sub ME_MouseMOVE(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
            Dim myX, myY As Double

        End Sub

        Public Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            Dim MyP As Point
            Dim MyRes As Integer

            MyP.X = e.X : MyP.Y = e.Y

            ' Only the right button does anything: it opens CTMN_Right at the click point in form
            ' coordinates.
            If e.Button = Windows.Forms.MouseButtons.Left Then
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                Call CTMN_Right.Show(Me, MyP)
            End If

        End Sub


        ''' <summary>
        ''' Builds a MODIFY_GraphSettings from GR and disposes it, then clears the form to white and
        ''' repaints from GR.
        ''' </summary>
        Private Sub MNU_ModifyGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_ModifyGraph.Click
            Dim temp As MODIFY_GraphSettings
            temp = New MODIFY_GraphSettings(GR)
            Try
                temp.Dispose()
            Catch ex As Exception
            End Try
            Dim MyG As Graphics
            Dim pe As PaintEventArgs

            Try
                MyG = Me.CreateGraphics
                MyG.Clear(Color.White)
                MyG.Dispose()
                Me.InvokePaint(Me, pe)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Renders the same graph as the screen into a bitmap the size of the form, in 9-point
        ''' Verdana, and puts it on the clipboard; the True argument keeps the data there after the
        ''' application exits.
        ''' </summary>
        Private Sub MNU_CopyGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MNU_CopyGraph.Click
            Dim myW As Integer = Me.Width
            Dim myH As Integer = Me.Height
            Dim MyFontV As Font = New Font("Verdana", 7)
            Dim MyFont7 As Font = New Font("Verdana", 9)
            Dim MyFont11 As Font = New Font("Verdana", 11)

            Dim bit As Bitmap = New Bitmap(myW, myH)
            Dim MyG As Graphics = Graphics.FromImage(bit)
            Try
                MyG.Clear(Color.White)

                myYo = Me.Height - 80
                Call DrawBarStatisticsGraph(MyG, MyDF, GR, PR, LIML, LIMU, myXo, myYo, myW, myH, MyFont7, MyFont7)

                'check for upper and lower limits
                LY(1) = GR.Ymax
                UY(1) = GR.Ymax
                If ShowLowerLimit1 Then Call DrawDataSeries(MyG, myXo, myYo, DS1, GR, LX, LY, 1, MyFont7)
                If ShowUpperLimit1 Then Call DrawDataSeries(MyG, myXo, myYo, DS1, GR, UX, UY, 1, MyFont7)

                Dim MyD As IDataObject
                Clipboard.SetDataObject(bit, True)

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' The bitmap and fonts are released whether or not the copy succeeded.
                MyG.Dispose()
                bit.Dispose()
                MyFontV.Dispose()
                MyFont7.Dispose()
                MyFont11.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Print runs synchronously, with StartPrintReportGraph drawing the page.
        ''' </summary>
        Private Sub MNU_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_PrintG.Click
            Dim MyDoc As Printing.PrintDocument = New Printing.PrintDocument
            AddHandler MyDoc.PrintPage, AddressOf StartPrintReportGraph
            MyDoc.Print()
            MyDoc.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the bar graph straight onto the printer page at origin (120, 940) with a fixed
        ''' vertical scale, then prints the page header.
        ''' </summary>
        Public Sub StartPrintReportGraph(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim g As GraphSetting

            g = New GraphSetting
            Dim MyPageIndex As Integer = 0
            Dim HeaderText As String
            Dim IntLenght As Integer
            Dim IntPrecision As Integer
            Dim MyTextYoffset As Integer
            Dim Mysplit() As String
            Dim myUnstring As String
            Dim PagesToPrint, tempy As Single
            Dim MyPen As System.Drawing.Pen
            Dim MyBrush As Brush
            Dim MyBrushFill As SolidBrush = New SolidBrush(Color.Black)
            Dim MyGraphTitleFont As Font = New Font("Arial", 12, FontStyle.Underline)
            Dim myFontSettings As Font
            Dim Myi As Integer
            Dim MyFontU As Font
            Dim MyPxPerunit As Single
            Dim myLineWidth As Single

            Dim MyPageWidth, MyPageHeight As Single, str As String
            Dim MyDBDir, ResultFolder As String
            Dim MyPen7 As Pen = New Pen(Color.Black)
            Dim MyFontV As Font = New Font("Verdana", 7)
            Dim MyFont7 As Font = New Font("Verdana", 9)
            Dim MyFont11 As Font = New Font("Verdana", 11)

            'create a graph setting so can copy and redraw and set the graph lines up to show all points
            g = GR
            g.LegendLocate = 0

            'create a drawing para on the screen for the printing to be pasted on
            Dim MyG As Graphics = ev.Graphics
            ' bit is never drawn on; it only supplies the 800-pixel height used for the scale.
            Dim bit As Bitmap = New Bitmap(780, 800)
            Dim myW As Integer = 700 : Dim myH As Integer = 800
            g.UseAutoScaleY = False
            Dim MyScale As Double
            ' The scale fits the Y range into the bitmap height: for a range of 20, reversed Y
            ' gives (800 - 170) / 20 = 31.5 and normal Y gives -750 / 20 = -37.5.
            If g.ReverseY Then
                MyScale = (bit.Height - 120 - 50) / System.Math.Abs(g.Ymax - g.Ymin)
            Else
                MyScale = -(bit.Height - 50) / System.Math.Abs(g.Ymax - g.Ymin)
            End If
            g.ScaleY = MyScale

            Try
                Call DrawBarStatisticsGraph(MyG, MyDF, g, PR, LIML, LIMU, 120, 940, myW, myH, MyFont7, MyFont7)


                'check for upper and lower limits
                LY(1) = GR.Ymax
                UY(1) = GR.Ymax
                ' The limit lines are drawn with GR, not with g, at the same print origin as the
                ' bars.
                If ShowLowerLimit1 Then Call DrawDataSeries(MyG, 120, 940, DS1, GR, LX, LY, 1, MyFont7)
                If ShowUpperLimit1 Then Call DrawDataSeries(MyG, 120, 940, DS1, GR, UX, UY, 1, MyFont7)

            Catch ex As Exception
                bit.Dispose()
            End Try

            Try
                bit.Dispose()
            Catch ex As Exception

            End Try

            Call PrintHeader(Project3D.GeneralInfo, 60, 60, ev, CurrentPrintPage, Project3D)
            myFontSettings = New Font("Arial", 8, FontStyle.Regular)
            HeaderText = ModMain.MyProjectFilename & vbCrLf
            HeaderText = System.DateTime.Now
            ' Only one page is ever printed.
            ev.HasMorePages = False
            MyBrushFill.Dispose()
            MyPen7.Dispose()
            MyGraphTitleFont.Dispose()
            MyFontV.Dispose()
            MyFont7.Dispose()
            MyFont11.Dispose()
            myFontSettings.Dispose()
        End Sub

        ''' <summary>
        ''' Applies localized text to the form and to each top-level item of the context menu, keyed
        ''' by the form's name.
        ''' </summary>
        Private Sub InitFormLocale()
            MOD_Localization.InitFormLocale(Me)

            For Each oMenuItem As MenuItem In CTMN_Right.MenuItems
                InitMenuItem(oMenuItem, Name)
            Next
        End Sub

        ''' <summary>
        ''' VoiceOffForForm is set to true when the form loads and back to false once it is hidden.
        ''' </summary>
        Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            VoiceOffForForm = True
        End Sub
        Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

            If Me.Visible = False Then
                VoiceOffForForm = False

            End If
        End Sub

    End Class
End Namespace
