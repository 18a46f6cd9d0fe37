' A modal dialog for editing one soil nail facing of a design section. The second constructor
' copies the chosen facing into a working object, fills the controls from it for one stage and
' shows itself modally. OK writes the controls back into that copy, rebuilds its drawing line and
' sets GetVals. Only then does the constructor copy the edits over the stored facing, reset its
' results, flag the change and reposition nails tied to it. The first constructor only localizes
' the form and adds its controls to an XML document.
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_DeepSpeech

Namespace DEEPEX2014
Public Class FRM_SoilNailFacing

    ''' <summary>
    ''' Working copy of the facing, so Cancel leaves the stored facing untouched.
    ''' </summary>
    Dim MyF As SoilNailFacing
    ''' <summary>
    ''' Stage index used for the per-stage IsActive and IncludeInShearCap flags.
    ''' </summary>
    Dim MyN As Integer
    ''' <summary>
    ''' Set only by OK and read once ShowDialog returns, to decide whether to commit.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Keeps the section index for button handlers that run after the constructor's locals are out
    ''' of reach.
    ''' </summary>
    Dim nDES1 As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Sub New(ByVal iFacing As Integer, ByRef MyStage As Integer, ByRef nDES As Integer, ByRef UserHasChangedanItem As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        With Project3D
            ' Sized by the section's stage count, so the per-stage flags indexed by MyN exist.
            MyF = New SoilNailFacing(.DesignSections(nDES).GetNumberOfStages) 'new shoring facing 
            MyN = MyStage

            .DesignSections(nDES).SoilNailFacings(0).Copy(.DesignSections(nDES).SoilNailFacings(iFacing), MyF, False)

            CBX_Index.Items.Clear()
            ' Slab names are added in array order, so the combo's SelectedIndex is the slab index
            ' stored in SlabIndex.
            For i = 0 To Project3D.Slabs.GetUpperBound(0)
                CBX_Index.Items.Add(Project3D.Slabs(i).Name)
            Next

            nDES1 = nDES

            Call UpdateForm(MyF)

            ' A grid failure is swallowed so the dialog still opens.
            Try
                .DesignSections(nDES).SoilNailFacings(iFacing).GenerateDataGridAllStages(DGV, True, .DesignSections(nDES))
            Catch ex As Exception

            End Try

            ' Blocks until OK or Cancel hides the form, which ends the modal loop.
            Me.ShowDialog()

            If GetVals Then
                MyF.Copy(MyF, .DesignSections(nDES).SoilNailFacings(iFacing), False)
                ' Stored results no longer match the edited facing, so they are cleared.
                .DesignSections(nDES).SoilNailFacings(iFacing).ResetResults(.DesignSections(nDES))
                UserHasChangedanItem = True

                'see if there are any nails linked to that facing
                For n = 0 To .DesignSections(nDES).SoilNails.Count - 1
                    ' Only nails flagged as connected and holding the edited facing's index are
                    ' moved to follow the edited facing.
                    If .DesignSections(nDES).SoilNails(n).ConnectToFacing And .DesignSections(nDES).SoilNails(n).FacingIndex = iFacing Then
                        .DesignSections(nDES).SoilNails(n).RepositionNailOnFacing(.DesignSections(nDES).SoilNails(n), .DesignSections(nDES).SoilNailFacings(iFacing), 0, .DesignSections(nDES), Project3D)
                    End If
                Next

            End If

        End With

    End Sub

    Private Sub InitFormLocale()
        Try
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        Call GetForm()
        Call MyF.GenerateDrawingLine(Project3D)
        GetVals = True
        ' Hiding rather than closing lets the constructor read MyF and GetVals after ShowDialog.
        Me.Hide()

    End Sub

    Private Sub UpdateForm(ByRef F As SoilNailFacing)


        ' An empty name becomes a single space, matching the rule GetForm applies when reading the
        ' name back.
        If F.Name = "" Then F.Name = " "
        TXT_Name.Text = MyF.Name
        CHK_Permanent.Checked = MyF.IsPermanent
        CHK_Active.Checked = MyF.IsActive(MyN)
        CHK_IncludeShear.Checked = MyF.IncludeInShearCap(MyN)
        CBX_Index.SelectedIndex = MyF.SlabIndex
        CBX_Type.SelectedIndex = MyF.Type

    End Sub

    Private Sub GetForm()
        Dim n As Integer = MyN

        If TXT_Name.Text = "" Then TXT_Name.Text = " "
        MyF.Name = TXT_Name.Text
        MyF.IsPermanent = CHK_Permanent.Checked
        MyF.IsActive(MyN) = CHK_Active.Checked
        MyF.IncludeInShearCap(MyN) = CHK_IncludeShear.Checked
        MyF.SlabIndex = CBX_Index.SelectedIndex
        MyF.Type = CBX_Type.SelectedIndex

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub FRM_SoilNailFacing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub BTN_EditSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EditSection.Click

        Try

            ' The combo index is passed on as the slab to edit.
            Dim t = CBX_Index.SelectedIndex

            Dim s As New FRM_Slabs(nDES1, t, False)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            With Project3D

                Dim d As New FRM_EditSurfaceLine(MyF.L, .DesignSections(nDES1), nDES1, 0)

            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DrawPBOX()

        Dim G As Graphics = PBX.CreateGraphics


    End Sub

    Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Voice output is switched off while this form is loaded and turned back on when it is
        ' hidden.
        VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Not Me.Visible Then
            VoiceOffForForm = False
        End If

    End Sub
End Class
End Namespace
