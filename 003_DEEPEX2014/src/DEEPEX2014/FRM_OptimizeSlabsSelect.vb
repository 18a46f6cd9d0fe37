' A modal list-selection dialog. Each constructor fills LST with the given strings, selects the
' first one, sets the optional captions and shows itself from inside the constructor. OK sets
' GetValsB and Cancel does not, and both buttons hide the form. After construction the caller
' reads MyVAL (and MyVAL2), which stay -1 unless OK was pressed. Some overloads resolve the parent
' design section of nDesignSection beforehand and pass it to ExamineAllLinks after OK.
Imports System.Math


Namespace DEEPEX2014
Public Class FRM_OptimizeSlabsSelect
    ''' <summary>
    ''' Set to True only by BTNOk_Click, and checked once ShowDialog returns.
    ''' </summary>
    Public GetValsB As Boolean = False
    Public MyVAL As Integer = -1
    Public MyVAL2 As Integer = -1

    ''' <summary>
    ''' Builds the controls only to record them in the XML node through AddControlFormToXml; no
    ''' dialog is shown and no selection is read.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByRef MyL() As Integer, ByRef MyA() As Double, ByRef tempS() As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        GetValsB = False
        Dim MyIndex As Integer = nDesignSection
        ' The parent index is taken before the dialog opens, so ExamineAllLinks receives the
        ' parent rather than nDesignSection itself.
        MyIndex = GetMyDSparent(Project3D.DesignSections, MyIndex)

        For I = 0 To tempS.GetUpperBound(0)
            LST.Items.Add(tempS(I))
        Next
        ' An empty tempS gives GetUpperBound -1, so nothing is added and setting index 0 raises an
        ' ArgumentOutOfRangeException.
        LST.SelectedIndex = 0
        ' This blocks until a button hides the form, so the selection is read while the control
        ' still holds it.
        Me.ShowDialog()
        If GetValsB Then
            MyVAL = LST.SelectedIndex
            ExamineAllLinks(MyIndex, Project3D.DesignSections)
        End If

    End Sub

    Public Sub New(ByRef tempS() As String, ByRef MyDescribe As String, ByRef MyListText As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        GetValsB = False
        Dim MyIndex As Integer = nDesignSection
        MyIndex = GetMyDSparent(Project3D.DesignSections, MyIndex)

        For I = 0 To tempS.GetUpperBound(0)
            LST.Items.Add(tempS(I))
        Next
        Me.Text = MyDescribe
        Me.GroupBox1.Text = MyListText
        LST.SelectedIndex = 0
        Me.ShowDialog()
        If GetValsB Then
            MyVAL = LST.SelectedIndex
            ExamineAllLinks(MyIndex, Project3D.DesignSections)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the first two dialog overloads, this one only records the selection and calls no
    ''' ExamineAllLinks.
    ''' </summary>
    Public Sub New(ByRef MyL() As Integer, ByRef MyA() As Double, ByRef tempS() As String, ByRef MyIndex As Integer, ByRef MyDescribe As String)


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        GetValsB = False

        For I = 0 To tempS.GetUpperBound(0)
            LST.Items.Add(tempS(I))
        Next
        Me.Text = MyDescribe
        LST.SelectedIndex = 0
        Me.ShowDialog()
        If GetValsB Then
            MyVAL = LST.SelectedIndex
        End If
    End Sub
    Public Sub New(ByRef tempS() As String, ByRef MyDescribe As String, ByRef MyListText As String, ByRef MyIndex As Integer)


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        GetValsB = False

        For I = 0 To tempS.GetUpperBound(0)
            LST.Items.Add(tempS(I))
        Next
        Me.Text = MyDescribe
        Me.GroupBox1.Text = MyListText
        LST.SelectedIndex = 0
        Me.ShowDialog()
        If GetValsB Then
            MyVAL = LST.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Two lists are shown, and both indices are copied together only on OK.
    ''' </summary>
    Public Sub New(ByRef tempS() As String, ByRef MyDescribe As String, ByRef MyListText As String, ByRef MyIndex As Integer, ByRef tempS2() As String, ByRef MyListText2 As String, ByRef MyIndex2 As Integer)


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        GetValsB = False

        For I = 0 To tempS.GetUpperBound(0)
            LST.Items.Add(tempS(I))
        Next
        Me.Text = MyDescribe
        Me.GroupBox1.Text = MyListText
        LST.SelectedIndex = 0
        ' GroupBox2 is made visible only in this overload.
        Me.GroupBox2.Visible = True
        For I = 0 To tempS2.GetUpperBound(0)
            LST2.Items.Add(tempS2(I))
        Next
        Me.GroupBox2.Text = MyListText2
        LST2.SelectedIndex = 0


        Me.ShowDialog()
        If GetValsB Then
            MyVAL = LST.SelectedIndex
            MyVAL2 = LST2.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Builds one line per SL entry and appends it to LST without clearing the list. SL is
    ''' late-bound, so D and Bf are resolved at run time. For example, MyA(I)=12.3456 with RoundA=2
    ''' gives "Asteel= 12.35 " followed by UnitA.
    ''' </summary>
    Private Sub UpdateLST(ByRef SL() As Object, ByRef MyA() As Double, ByRef MyI As ProjectInformation, ByRef IsCircularB As Boolean)
        Dim tmpString As String
        For I = 0 To SL.GetUpperBound(0)
            tmpString = ""
            tmpString = "Asteel= " & System.Math.Round(MyA(I), MyI.RoundA) & " " & MyI.UnitA
            tmpString = tmpString & ": Reinforcement= " & Slab_ReturnReinforcementString(SL(I), " ", IsCircularB)
            tmpString = tmpString & ", Size:  D= " & Math.Round(SL(I).D, 3) & " " & MyI.UnitD & ", B= " & Math.Round(SL(I).Bf, 3) & " " & MyI.UnitD
            LST.Items.Add(tmpString)
        Next
    End Sub


    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' The flag must be set before Hide, because Hide ends ShowDialog and the constructor tests
        ' the flag right after.
        GetValsB = True
        Me.Hide()
    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the dialog clears the flag that Form_loading set.
        If (Not Me.Visible) Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
