' Attaches hover help to three buttons of the tunnel drawing form, and loads a DXF file the user
' picks. Each hover handler gets a ToolTip from NewHoverTip, applies the same timing and style
' settings, then binds its own title and text to its button. The import handler stores the chosen
' path in the form's imagename field before parsing the file with netDxf.
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.VisualBasic
Imports OpenTK
Imports netDxf
Imports DeepEx2014

Namespace DEEPEX2014
Partial Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    Private Sub RichTextBox10(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.MouseHover
        Dim toolTip1 As System.Windows.Forms.ToolTip = NewHoverTip()
        ' Set up the ToolTip text.
        toolTip1.UseFading = False
        toolTip1.UseAnimation = False
        toolTip1.IsBalloon = False
        ' ShowAlways lets the tip appear even while the form is not the active window.
        toolTip1.ShowAlways = True
        ' The pointer must rest 1000 ms (one second) before the tip appears, and the tip then
        ' stays visible for 8000 ms.
        toolTip1.InitialDelay = 1000
        toolTip1.AutoPopDelay = 8000
        ' 999999 ms is about 16.7 minutes, which sets how long a following tip waits when the
        ' pointer moves between controls.
        toolTip1.ReshowDelay = 999999
        toolTip1.ToolTipTitle = "Snap to point"
        ' Binding happens inside the hover handler, so it repeats on every hover of Button14.
        toolTip1.SetToolTip(Me.Button14, "If next points distance is close to existing points of other Segments, next points coordinates are equal to the  ")

    End Sub
    Private Sub RichTextBox13(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.MouseHover
        Dim toolTip1 As System.Windows.Forms.ToolTip = NewHoverTip()
        ' Set up the ToolTip text.
        toolTip1.UseFading = False
        toolTip1.UseAnimation = False
        toolTip1.IsBalloon = False
        toolTip1.ShowAlways = True
        toolTip1.InitialDelay = 1000
        toolTip1.AutoPopDelay = 8000
        toolTip1.ReshowDelay = 999999
        toolTip1.ToolTipTitle = "Image resize"
        toolTip1.SetToolTip(Me.Button13, "Image resize: Drag image to selected size (hold left mouseclick)")

    End Sub
    Private Sub RichTextBox16(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.MouseHover
        Dim toolTip1 As System.Windows.Forms.ToolTip = NewHoverTip()
        ' Set up the ToolTip text.
        toolTip1.UseFading = False
        toolTip1.UseAnimation = False
        toolTip1.IsBalloon = False
        toolTip1.ShowAlways = True
        toolTip1.InitialDelay = 1000
        toolTip1.AutoPopDelay = 8000
        toolTip1.ReshowDelay = 999999
        toolTip1.ToolTipTitle = "View image on/off"
        toolTip1.SetToolTip(Me.Button16, "View image: select or deselect in order to see the background imported image")

    End Sub
    Private Sub ImportDXf_Click(sender As Object, e As EventArgs) Handles Button17.Click

        ' Using disposes the dialog as soon as the selection is finished.
        Using file As OpenFileDialog = New OpenFileDialog

            file.Title = "Please select an image file."

            ' Cancelling leaves imagename unchanged and loads nothing.
            If file.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The path is stored before parsing, so imagename already holds it even if Load
                ' throws.
                imagename = file.FileName

                Dim dxf1 As DxfDocument
                dxf1 = DxfDocument.Load(file.FileName)

            End If
        End Using
    End Sub
End Class
End Namespace
