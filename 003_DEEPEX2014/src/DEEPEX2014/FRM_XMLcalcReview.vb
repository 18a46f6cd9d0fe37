' Shows a calculation report in the wbCalcs browser control. The XML-node constructor only
' registers the form's controls into a document, and the four-argument one fills the report
' without showing the form. The other constructors fill the report and open the form modally. Each
' UpdateXMLcalcs overload refills the shared mathXml list, calls produceMathReport, then navigates
' wbCalcs to an HTML file. Report errors appear in a message box.
Imports System.Xml
Imports System.Reflection

Namespace DEEPEX2014
Public Class FRM_XMLcalcReview
    ''' <summary>
    ''' InitializeComponent runs first so the controls exist before AddControlFormToXml reads the
    ''' form.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()


        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByVal DSindex As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        If Project3D.DesignSections(DSindex).IsCalculated = True Then UpdateXMLcalcs(Project3D.DesignSections(DSindex))
        Me.ShowDialog()
    End Sub
    Sub New(ByVal DSindex As Integer, ByRef MyXML As Object)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Me.UpdateXMLcalcs(MyXML)
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' The CType cast sits outside any Try, so a non-MyXML_Result argument throws to the caller.
    ''' </summary>
    Sub New(ByVal DSindex As Integer, ByRef MyXML As Object, ByRef MyDIR As String, ByRef MyFname As String)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        Dim MyMathOutput As MyXML_Result = CType(MyXML, MyXML_Result)
        Me.UpdateXMLcalcs(MyMathOutput, MyDIR, MyFname)
        MyXML = MyMathOutput
    End Sub
    Private Sub InitFormLocale()
        Try
            ' Localization failures are swallowed, so the form keeps its designer text.
            MOD_Localization.InitFormLocale(Me)
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding ends the ShowDialog call without disposing the form.
        Me.Hide()
        Exit Sub

    End Sub
    Private Sub UpdateXMLcalcs(ByRef DS As DesignSection)
        Try
            ' Clearing stops lines from an earlier report from being appended to this one.
            mathXml.Clear()
            DS.Supports(0).MyXML(1).AddToListOfString(mathXml)
            produceMathReport()
            Dim starupPath As Object
            starupPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
            starupPath = starupPath & "\tmp\calc.html"
            wbCalcs.Navigate(starupPath)

        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error in report generation")
        End Try
    End Sub
    Private Sub UpdateXMLcalcs(ByRef myMath1 As MyXML_Result)
        Try

            mathXml.Clear()

            myMath1.AddToListOfString(mathXml)
            produceMathReport()
            Dim starupPath As Object
            starupPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
            starupPath = starupPath & "\tmp\calc.html"
            wbCalcs.Navigate(starupPath)


        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error in report generation")
        End Try
    End Sub
    Private Sub UpdateXMLcalcs(ByRef myMath1 As MyXML_Result, MyDIR As String, ByRef MyFname As String)
        Try

            mathXml.Clear()

            myMath1.AddToListOfString(mathXml)

            Dim myImageCollection As List(Of Image) = New List(Of Image)

            produceMathReport(myMath1.MyRow, myImageCollection, MyDIR, MyFname)

            ' The two parts are joined with no separator, so MyDIR must end with one.
            Dim MyFullname As String = MyDIR & MyFname
            wbCalcs.Navigate(MyFullname, True)

        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error in report generation")
        End Try
    End Sub
End Class
End Namespace
