' Edits one inclinometer in a modal dialog and writes the edited values back into the object once
' it closes. New instruments cannot be cancelled, so their values are always applied and their
' folder is set from the data path, site id and name. Afterwards, stored elevations are shifted by
' any change in Z_Point, and the folder and conf.xml are created if missing.
Imports System.IO
Imports Elegant.Ui
Imports Microsoft.VisualBasic.FileIO
Imports TopoMarkMapProjections

Namespace DEEPEX2014
Partial Public Class FRM_InclinometerSettings
    Inherits System.Windows.Forms.Form

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)

    End Sub

    ''' <summary>
    ''' MyI is ByRef, so an Inclino created here for a new instrument reaches the caller.
    ''' </summary>
    Public Sub New(ByRef MyI As Object, ThisIsNewB As Boolean)

        ' This call is required by the designer.

        InitializeComponent()
        InitFormLocale()
        UpdateUnits()
        ' Add any initialization after the InitializeComponent() call.


        If ThisIsNewB Then
            If MyI Is Nothing Then
                MyI = New MOD_InclinoViewer.Inclino
            End If
            BTN_Cancel.Visible = False
            TBX_InstName.Enabled = False
        End If
        ' Captured before the dialog so the elevation change can be measured afterwards.
        Dim OldElevation As Double = MyI.Z_Point
        If MOD_InclinoViewer.MySite.MySections IsNot Nothing Then
            For i As Integer = 0 To MOD_InclinoViewer.MySite.MySections.GetUpperBound(0)
                CBX_Sections.Items.Add(MOD_InclinoViewer.MySite.MySections(i).Name)
            Next
        End If

        UpdateMyform(MyI)
        CHK_CustomX.Enabled = True
        PAN_BRAND.Height = 81

        ' Blocks until the dialog closes.
        Me.ShowDialog()
        If ThisIsNewB Then
            GetVals = True
            MyI.MyDIR = MOD_InclinoViewer.MySite.myPrefs.DataPath & MOD_InclinoViewer.MySite.Id & "\Inclinometers\" & MyI.name
        End If

        If GetVals Then
            GetMyForm(MyI)

            If MyI.Z_Point <> OldElevation Then
                ' For example, old 100 and new 102.5 give Dif 2.5.
                Dim Dif As Double = MyI.Z_Point - OldElevation
                MyI.MoveMyElevations(Dif)
            End If
            UpdateConfig(MyI)
            OptResetDates = CHK_Process.Checked
        End If


    End Sub
    Private Sub UpdateConfig(ByRef MyI As MOD_InclinoViewer.Inclino)
        Dim ConfFile As String = MyI.MyDIR & "\conf.xml"
        If Not My.Computer.FileSystem.DirectoryExists(MyI.MyDIR & "\") Then
            My.Computer.FileSystem.CreateDirectory(MyI.MyDIR & "\")
        End If
        ' An existing conf.xml is left untouched.
        If Not My.Computer.FileSystem.FileExists(ConfFile) Then
            MyI.WriteConfigFile()
        End If
    End Sub
End Class
End Namespace
