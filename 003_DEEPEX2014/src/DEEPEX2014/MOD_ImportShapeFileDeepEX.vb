' Imports line features from a shapefile the user picks and adds them to a list of alignments. The
' file is read through the ValriLix shapefile reader, which converts the geometry to WGS84. Each
' feature is passed to the plan form, which builds an alignment from it. When OptAskUtilityType is
' 1, the user first picks one of seven utility subtypes, and every imported line gets that
' subtype.
Imports DEEPEX2014
Imports ValriLix.Projections
Imports ValriLix.Projections.Shapefile

Namespace DEEPEX2014
Module MOD_ImportShapeFileDeepEX
    Public Class ImportShapeFilesToDeepEX
        Public Shared Sub ImportShapeFileLatLongToProject(ByRef l As List(Of SubwayAlignment), ByRef P3 As Project3D_Deep, ByRef frmPlan As FRM_DrawPlanNew, ByVal OptAskUtilityType As Integer)
            Dim myfiledlg As New OpenFileDialog()
            Dim strFName As String
            strFName = ""
            myfiledlg.Title = "Select shapefile to import"

            myfiledlg.InitialDirectory = "C:\"
            myfiledlg.Filter = "Shapefiles (*.shp)|*.shp|All files (*.*)|*.shp"
            myfiledlg.FilterIndex = 2
            myfiledlg.RestoreDirectory = True
            If myfiledlg.ShowDialog() = DialogResult.OK Then
                strFName = myfiledlg.FileName
            End If

            Dim strShapeFileName As String
            strShapeFileName = myfiledlg.FileName
            ' If the dialog is cancelled the name stays empty, so nothing is read or added.
            If strFName <> "" Then
                Dim p As Shapefile.ShapefileContent = ValriLix.Projections.Shapefile.ReadShapefileGeometryToWgs84(strShapeFileName)
                Dim c As Integer
                c = l.Count
                Dim SelectedUtilitySubTypeIndex As Integer = 0


                If OptAskUtilityType = 1 Then
                    Dim MyUtilType As New List(Of String)
                    For i As Integer = 0 To 7 - 1
                        MyUtilType.Add(SubwayAlignment.GetUtilitySubtypeDescribe(i))
                    Next
                    Dim Frm As New FRM_ListSelect(MyUtilType, "", -1)
                    ' If nothing is selected in the list, subtype 0 is kept.
                    If Frm.SelectIndx >= 0 Then
                        SelectedUtilitySubTypeIndex = Frm.SelectIndx
                    End If
                End If
                For Each strRes As Shapefile.ShapefileFeature In p.Features

                    ' The counter goes up before use, so names carry on from the existing count.
                    ' With 3 lines already present, the first feature is named "4". Skipped
                    ' features still use up a number.
                    c = c + 1
                    Dim myLine As SubwayAlignment = frmPlan.ReturnSubwayLineObj(strRes, P3, c.ToString)
                    If myLine IsNot Nothing Then
                        ' Features that yield fewer than two points are dropped, so only real
                        ' polylines are added.
                        If myLine.Points.Count > 1 Then
                            myLine.UTILITY_SUBTYPE = SelectedUtilitySubTypeIndex
                            l.Add(myLine)
                        End If
                    End If

                Next


            End If
        End Sub


    End Class
End Module
End Namespace
