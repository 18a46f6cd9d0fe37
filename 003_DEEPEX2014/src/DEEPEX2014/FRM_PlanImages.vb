Namespace DEEPEX2014
''' <summary>
''' Modal editor for a list of plan images. The list constructor shows the dialog itself and writes
''' the results back into the caller's list.
''' </summary>
Public Class FRM_PlanImages
    ''' <summary>
    ''' List of plan images that should be managed by this form
    ''' </summary>
    Private P As New List(Of ProjectPlanImage)

    ''' <summary>
    ''' When true, the user confirmed the plan image options and they are passed back to the caller
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' When true, the user should press on the picture to define the actual reference position of the plan image to its target coordinates
    ''' </summary>
    Public SetPixelRefIsActive As Boolean

    ''' <summary>
    ''' The x component to be used to locate the reference point of the plan image
    ''' </summary>
    Public pixelX As Integer

    ''' <summary>
    ''' The y component to be used to locate the reference point of the plan image
    ''' </summary>
    Public pixelY As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        ' This constructor only builds the form to register its controls in xDoc. It never shows
        ' the dialog.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef PM As List(Of Object))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        For Each ppi As ProjectPlanImage In PM

            Dim myppi As New ProjectPlanImage()
            ppi.CopyTo(myppi)

            P.Add(myppi)
            LST.Items.Add(ppi.Name)

        Next
        ' Selecting fires SelectedIndexChanged, which fills the fields.
        If P.Count > 0 Then LST.SelectedIndex = 0
        LAB_Scale.Text = Project3D.GeneralInfo.UnitL & "/pixel"

        ' Blocks until the form is hidden or closed. The caller's list is replaced only if the
        ' pass button set GetVals.
        Me.ShowDialog()

        If (GetVals = True) Then

            PM.Clear()
            For Each ppi As ProjectPlanImage In P
                PM.Add(ppi)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Update the form to show the plan image information
    ''' </summary>
    ''' <param name="P">The plan image to show</param>
    Private Sub UpdateFRM(ByRef P As ProjectPlanImage)

        Txt_Name.Text = P.Name
        TXT_Scale.Text = P.Scale
        TXT_xPixelOff.Text = P.RefPX
        TXT_yPixelOff.Text = P.RefPY
        Txt_Xref.Text = P.RefX
        TXT_Yref.Text = P.RefY
        ' With no image, the previous picture stays shown.
        If P.Img IsNot Nothing Then
            PBX.Width = P.Img.Width
            PBX.Height = P.Img.Height
            PBX.Image = P.Img.Clone
        End If

        CHK_IsVisible.Checked = P.IsVisible

        CHK_UseAbsDir.Checked = P.UseAbsoluteFilePath

    End Sub

    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles Txt_Name.Validated

        Dim vSelInd As Integer = LST.SelectedIndex
        ' Edits are dropped when no list item is selected.
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).Name = Txt_Name.Text
    End Sub

    Private Sub TXT_Refx_Validated(sender As Object, e As EventArgs) Handles Txt_Xref.Validated

        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).RefX = Txt_Xref.Text

    End Sub

    Private Sub TXT_Refy_Validated(sender As Object, e As EventArgs) Handles TXT_Yref.Validated
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).RefY = TXT_Yref.Text

    End Sub

    Private Sub TXT_Refpx_Validated(sender As Object, e As EventArgs) Handles TXT_xPixelOff.Validated
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).RefPX = TXT_xPixelOff.Text

    End Sub

    Private Sub TXT_Refpy_Validated(sender As Object, e As EventArgs) Handles TXT_yPixelOff.Validated
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).RefPY = TXT_yPixelOff.Text

    End Sub

    Private Sub TXT_SCALE_Validated(sender As Object, e As EventArgs) Handles TXT_Scale.Validated
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).Scale = TXT_Scale.Text

    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        UpdateFRM(P(vSelInd))

    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        Dim myDialog As OpenFileDialog = New OpenFileDialog()
        myDialog.AddExtension = True
        myDialog.Filter = "jpg (*.jpg)|*.jpg"
        myDialog.DefaultExt = ".jpg"
        If (myDialog.ShowDialog() = DialogResult.OK) Then

            ' With 2 images, c is 3: the new item is named "Plan 3" and sits at index 2.
            Dim c As Integer = P.Count + 1
            Dim ppi As New ProjectPlanImage("Plan " & c)

            ppi.Img = Image.FromFile(myDialog.FileName)
            ppi.ImgName = myDialog.FileName
            Dim IOcc = "Would you like to copy this image in the database folder (recommended)?"
            If MsgBox(IOcc, vbYesNo, MyProgName & ":  Pass image to database") = vbYes Then
                'must first be copied in the database
                Dim s() = myDialog.FileName.Split("\")
                ' Keeps only the file name, e.g. "site.jpg" from "C:\plans\site.jpg".
                Dim n As String = s(s.GetUpperBound(0))
                ppi.ImgName = n
                n = ProjectPlanImage.PlanImageDirectory & n
                ' Copying fails with an exception if a file with this name already exists in the
                ' folder.
                Try
                    My.Computer.FileSystem.CopyFile(myDialog.FileName, n)
                Catch ex As IO.IOException
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
                ppi.UseAbsoluteFilePath = False
            End If
            P.Add(ppi)
            LST.Items.Add(ppi.Name)
            LST.SelectedIndex = c - 1
            Call UpdateFRM(ppi)


        End If

    End Sub
    Private Sub Button_SetProject_Click(sender As Object, e As EventArgs) Handles Button_SetProject.Click

        SetPixelRefIsActive = True

    End Sub

    Private Sub PBX_Click(sender As Object, e As EventArgs) Handles PBX.Click

        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        ' One-shot mode: a single click after the button stores the point, then the mode turns
        ' off.
        If (SetPixelRefIsActive = True) And (vSelInd >= 0) Then

            P(vSelInd).RefPX = pixelX
            P(vSelInd).RefPY = pixelY
            TXT_xPixelOff.Text = pixelX
            TXT_yPixelOff.Text = pixelY

            SetPixelRefIsActive = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GetVals = True
        ' Hiding ends the modal loop in the same way closing does, so GetVals must be set first
        ' for the constructor to see it.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Click fires only on user toggles, not when UpdateFRM sets Checked, so showing an image never
    ''' writes it back.
    ''' </summary>
    Private Sub CHK_IsVisible_Click(sender As Object, e As EventArgs) Handles CHK_IsVisible.Click
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub

        P(vSelInd).IsVisible = CHK_IsVisible.Checked

    End Sub

    Private Sub CHK_UseAbsDir_Click(sender As Object, e As EventArgs) Handles CHK_UseAbsDir.Click
        Dim vSelInd As Integer = LST.SelectedIndex
        If vSelInd < 0 Then Exit Sub
        ' A copy is made only on the absolute-to-relative switch. Going the other way keeps
        ' ImgName unchanged.
        If (P(vSelInd).UseAbsoluteFilePath = True) And (CHK_UseAbsDir.Checked = False) Then
            ' in case it becomes a relative file path, it must be copied in the image directory
            Dim N As String
            N = ProjectPlanImage.PlanImageDirectory & P(vSelInd).GetShortFileName
            My.Computer.FileSystem.CopyFile(P(vSelInd).ImgName, N)
            P(vSelInd).ImgName = P(vSelInd).GetShortFileName
        End If
        P(vSelInd).UseAbsoluteFilePath = CHK_UseAbsDir.Checked
    End Sub

    Private Sub CHK_UseAbsDir_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseAbsDir.CheckedChanged

    End Sub

    ''' <summary>
    ''' The Click event carries no coordinates, so the last pointer position is kept here for
    ''' PBX_Click. PBX is sized to the image, so these are image pixels.
    ''' </summary>
    Private Sub PBX_MouseMove(sender As Object, e As MouseEventArgs) Handles PBX.MouseMove
        pixelX = e.X
        pixelY = e.Y
    End Sub
End Class
End Namespace
