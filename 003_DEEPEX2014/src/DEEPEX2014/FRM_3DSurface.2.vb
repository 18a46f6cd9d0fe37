' Edits 3D surfaces in a modal dialog. The Friend constructor copies the caller's surfaces into a
' working list, fills the node, perimeter and wall-perimeter controls, and then blocks on
' ShowDialog. After the dialog closes, if GetValues is True, GetForm writes the edits back to the
' caller's list and the 3D FEM model is updated. Stage topography and ground surfaces take
' different update codes.
Imports DEEPEX2014.MOD_Excavation3D
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_PileGroup3D
Imports DeepExLink
Imports GeometryLibNet3D
Imports DEEPEX2014.Triangle

Namespace DEEPEX2014
Partial Public Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

#End Region

#Region "Global Variables"
    ''' <summary>
    ''' Working copies that the dialog edits. The caller's list changes only through GetForm.
    ''' </summary>
    Dim S3D As New List(Of Surface3D) ' Generale lista dei piani X3D 
    Dim NstagesMAX As Integer = 0
    ''' <summary>
    ''' 1 means ground surface and 2 means stage topography. After the dialog closes, this value
    ''' picks the update3DFEM code (3 or 4).
    ''' </summary>
    Dim GeneralType As Integer = 0


#End Region

#Region "Initialization"

    ''' <summary>
    ''' Registers the form's controls in the given XML document and does not show the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        Me.InitializeComponent()

        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    Friend Sub New(ByVal nS As Integer, ByVal nMaxS As Integer, ByRef L As List(Of Surface3D), ByVal IsGroundSurface As Boolean)
        Dim I As Integer
        Me.InitializeComponent()
        Me.InitFormLocale()

        GeneralType = 1

        ' For stage surfaces, the caller's own list is retyped before copying, so the copies
        ' inherit these types: every entry becomes Stage_Temp and the first becomes
        ' Natural_Topography.
        If IsGroundSurface = False Then
            ' Surfaces options for stages topography
            GeneralType = 2
            ' Substituting an empty list lets a Nothing list pass through the loop without error.
            For Each XX As Surface3D In If(L, New List(Of Surface3D))
                XX.Type = enumS3_Type.Stage_Temp
            Next
            If L IsNot Nothing AndAlso L.Count > 0 Then
                L(0).Type = enumS3_Type.Natural_Topography
            End If
            CBX_TYPE.Enabled = False

        End If


        NstagesMAX = nMaxS

        ' I2 is the last index, and -1 when L is Nothing or empty. At -1 the list and both group
        ' boxes are disabled.
        Dim I2 As Integer = -1
        If L IsNot Nothing Then
            I2 = L.Count - 1
        End If

        If I2 >= 0 Then
            LST.Enabled = True
            GRB_1.Enabled = True
            GRB_Act.Enabled = True
        Else
            I2 = -1
            LST.Enabled = False
            GRB_1.Enabled = False
            GRB_Act.Enabled = False
        End If

        If I2 >= 0 Then
            ' Add runs before Copy, so if Copy throws, S3D still holds one entry per index and
            ' S3D(I) stays aligned with L(I).
            For I = 0 To I2 ' copia dei piani 3D in una lista temporanea
                Try
                    S3D.Add(New Surface3D)
                    L(I).Copy(L(I), S3D(I))

                    ' A blank name becomes "S" plus the index, e.g. "S2", in the working copy.
                    If S3D(I).Name = "" Then S3D(I).Name = "S" & I
                    LST.Items.Add(S3D(I).Name)
                Catch ex As Exception
                    MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, MyProgName & ": ERROR COPYING Surfaces 3D to temporary")
                End Try
            Next
        End If

        ' Each refresh has its own Try, so one failure does not skip the others.
        Try
            Call Update_FixNodeLists(Project3D.NODES)
        Catch ex As Exception

        End Try
        Try
            Call Update_VArNodeLists(Project3D.NODES_VAR)
        Catch ex As Exception

        End Try
        Try
            Call Update_PERlist(Project3D.Perimeters3D)
        Catch ex As Exception

        End Try

        Call Project3D.Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPerOriginal, iSurOriginal, iWallPerOriginal, iWalesOriginal)

        ' If the wall perimeters cannot be listed, the wall offset option is unchecked and locked.
        Try
            Call Update_WallPerimeterCBX(Project3D.WallPerimeters)
        Catch ex As Exception
            CHK_UseWallOffset.Checked = False
            CHK_UseWallOffset.Enabled = False
        End Try

        ' An out-of-range nS throws here and is ignored, which leaves nothing selected.
        Try
            LST.SelectedIndex = nS
        Catch ex As Exception

        End Try
        If VersionRelease = True Then
            BTN_ImportDTM.Visible = False
            BTN_ImportSurvey.Visible = False
        End If

        ' Execution pauses here until the user closes the dialog.
        Me.ShowDialog()

        If GetValues = True Then
            Call GetForm(L, IsGroundSurface)

            ' The database reference is set before update3DFEM runs.
            DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

            ' When GeneralType is 2 (a stage surface), code 4 is used. Otherwise IsGroundSurface
            ' is True, so code 3 is used.
            If GeneralType = 2 Then
                Call Project3D.update3DFEM(4)
            Else
                If IsGroundSurface = True Then
                    Call Project3D.update3DFEM(3)

                End If

            End If

        End If
    End Sub


#End Region

End Class
End Namespace
