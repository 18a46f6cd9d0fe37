' Loads one inclinometer's settings from the conf.xml file in its own folder into the fields of
' this class. Selected fields are first reset to defaults. Then every child element of each /inst
' node is matched by name and copied into a field, and the Readings and MyZones arrays are first
' sized and then filled in order. After the loop, the probe index is resolved by name and the
' cumulative graph scale is built or adjusted, because both depend on values that may appear
' anywhere in the file.
Option Explicit On
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraReports.UI
Imports System.Math
Imports Microsoft.VisualBasic.Devices
Imports netDxf
Imports System.Xml
Imports netDxf.Entities
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class Inclino

        ''' <summary>
        ''' MyS is only read here: UnitsDepth picks the default depth step, and UnitsDx is passed to
        ''' every GraphScale created below.
        ''' </summary>
        Public Sub ReadConfigXML(ByRef MyS As Saite)
            Dim MyInst As XmlNodeList
            Dim MyCount As Integer
            Dim MyZonesCount As Integer, MyReadingsCount As Integer
            Dim MyReadingNodes As XmlNode
            Dim HasCustomScale As Boolean = False
            Dim UseProbeConfiguration As Boolean = False
            ' Any runtime error, such as a missing id attribute, text that will not convert, or a
            ' Reading index past the array bound, jumps to the end label. Fields already assigned
            ' keep their new values, and the probe lookup and graph scale steps are skipped.
            On Error GoTo L162
            UseProbeConfigFile = False
            ProbeConfigIndex = -1
            ProbeConfigFile = ""

            ProbeConstant = 25000 '25000 mm is the "standard" one - So the default changes only if it is otherwise read from a custom XML

            ' The default step is 0.5, or 2 when UnitsDepth is 1, and a d_stp element replaces it.
            DepthStp = 0.5!
            If MyS.UnitsDepth = 1 Then DepthStp = 2!

            ' These fields are reset before parsing so that a tag missing from the file gives the
            ' default instead of a value left from an earlier load; fields not reset here keep
            ' whatever they held.
            DepthType_Difference = 0
            UseDifferentElevations = False
            ReportDepths = False

            PlotWaterLevels = 0
            PlotExcavationDepth = 0
            SISGEO_ReadingSequence = 0
            SISGEO_DIR_A = -1
            SISGEO_DIR_B = -1

            IncludeBottomABSpoint = False

            GeokonDateFormat = 0

            DatabasePointer = 0

            CheckSumsInDXunits = False

            ' Both counters start at -1 so that the first increment stores the first Reading or
            ' zone at index 0.
            MyReadingsCount = -1
            MyZonesCount = -1

            ' The path is built from the current MyDIR, so a MyDIR element inside the file cannot
            ' change which file is read in this call.
            MyInst = ReturnXmlNodeList(MyDIR & "\conf.xml", "/inst")

            For Each xnode As XmlNode In MyInst

                ' The three collections are cleared for each inst node, so when there are several,
                ' only the last node's readings, zones and report points survive.
                Readings = Nothing
                MyZones = Nothing
                MyReportPoints = Nothing


                ' If the id attribute is missing, GetNamedItem returns Nothing and reading Value
                ' raises an error, which ends the method through the error handler.
                MyID = CType(xnode.Attributes.GetNamedItem("id").Value, Integer)

                If xnode.HasChildNodes Then

                    For i As Integer = 0 To xnode.ChildNodes.Count - 1

                        ' Element names must match exactly and unknown elements are ignored; most
                        ' values rely on implicit conversion from InnerText, so a non-numeric text
                        ' in a numeric tag raises an error and aborts the rest.
                        Select Case xnode.ChildNodes(i).LocalName

                            Case Is = "name" : Name = xnode.ChildNodes(i).InnerText
                            Case Is = "idate" : iDate = xnode.ChildNodes(i).InnerText
                            Case Is = "alpha" : alpha = fromNorth(xnode.ChildNodes(i).InnerText)
                            Case Is = "delta" : delta = fromNorth(xnode.ChildNodes(i).InnerText)
                            Case Is = "omega" : omega = fromNorth(xnode.ChildNodes(i).InnerText)
                            Case Is = "d_min" : DepthMin = xnode.ChildNodes(i).InnerText
                            Case Is = "d_max" : DepthMax = xnode.ChildNodes(i).InnerText
                            Case Is = "d_stp" : DepthStp = xnode.ChildNodes(i).InnerText
                            Case Is = "x_pos" : x_pos = xnode.ChildNodes(i).InnerText
                            Case Is = "y_pos" : y_pos = xnode.ChildNodes(i).InnerText
                            Case Is = "z_pos" : z_pos = xnode.ChildNodes(i).InnerText
                            Case Is = "i_lat" : LAT = xnode.ChildNodes(i).InnerText
                            Case Is = "i_lon" : LON = xnode.ChildNodes(i).InnerText
                            Case Is = "ktype" : kType = xnode.ChildNodes(i).InnerText
                            Case Is = "state" : State = xnode.ChildNodes(i).InnerText
                            Case Is = "blend" : Brand = xnode.ChildNodes(i).InnerText
                            Case Is = "X_point" : X_Point = xnode.ChildNodes(i).InnerText
                            Case Is = "Y_point" : Y_Point = xnode.ChildNodes(i).InnerText
                            Case Is = "Z_point" : Z_Point = xnode.ChildNodes(i).InnerText
                            Case Is = "MyMarker" : MyMarker = xnode.ChildNodes(i).InnerText
                            ' The colour is stored as a signed ARGB integer, so -16777216 (hex
                            ' FF000000) gives opaque black.
                            Case Is = "Color" : Dim MyC As Integer = xnode.ChildNodes(i).InnerText : MyColor = Color.FromArgb(MyC)
                            ' Changing MyDIR here only affects later uses of the folder, since
                            ' conf.xml was already opened.
                            Case Is = "MyDIR" : MyDIR = xnode.ChildNodes(i).InnerText
                            Case Is = "IncludeInReport" : IncludeInReport = xnode.ChildNodes(i).InnerText
                            Case Is = "XpixelKey" : XpixelKey = xnode.ChildNodes(i).InnerText
                            Case Is = "YpixelKey" : YpixelKey = xnode.ChildNodes(i).InnerText
                            Case Is = "HasSection" : HasSection = xnode.ChildNodes(i).InnerText
                            Case Is = "SectionName" : SectionName = xnode.ChildNodes(i).InnerText
                            Case Is = "Xrelative" : Xrelative = xnode.ChildNodes(i).InnerText
                            Case Is = "ProbeConstant" : ProbeConstant = xnode.ChildNodes(i).InnerText

                            Case Is = "UseSpiralCorrection" : UseSpiralCorrection = xnode.ChildNodes(i).InnerText
                            Case Is = "SpiralIndex" : SpiralIndex = xnode.ChildNodes(i).InnerText

                            Case Is = "UseCustomRotated" : UseCustomRotated = xnode.ChildNodes(i).InnerText
                            Case Is = "RotatedAlpha" : RotatedAlpha = xnode.ChildNodes(i).InnerText
                            Case Is = "TransposeBase" : TransposeBase = xnode.ChildNodes(i).InnerText
                            Case Is = "Transpose_A" : Transpose_A = xnode.ChildNodes(i).InnerText
                            Case Is = "Transpose_B" : Transpose_B = xnode.ChildNodes(i).InnerText

                            ' ReadingNumber must come before any Reading element, because Readings
                            ' was set to Nothing above; a value of 3 gives indices 0 to 3, room
                            ' for four Reading elements.
                            Case Is = "ReadingNumber"
                                MyCount = xnode.ChildNodes(i).InnerText
                                ReDim Preserve Readings(MyCount)

                            ' Each Reading element takes the next slot and parses its own
                            ' children; more Reading elements than slots raise an index error that
                            ' aborts loading.
                            Case Is = "Reading"
                                MyReadingNodes = xnode.ChildNodes(i)
                                Dim MyNodeReadLists As XmlNodeList = MyReadingNodes.ChildNodes
                                MyReadingsCount += 1
                                Readings(MyReadingsCount) = New Reading
                                Readings(MyReadingsCount).ReadSettingsXML(MyNodeReadLists)

                            ' MyZonesNumber sizes MyZones in the same way and must precede the
                            ' MaxMinZone elements.
                            Case Is = "MyZonesNumber"
                                MyCount = xnode.ChildNodes(i).InnerText
                                ReDim Preserve MyZones(MyCount)

                            Case Is = "MaxMinZone"
                                MyReadingNodes = xnode.ChildNodes(i)
                                Dim MyNodeReadLists As XmlNodeList = MyReadingNodes.ChildNodes
                                MyZonesCount += 1
                                MyZones(MyZonesCount) = New MaxMin_Zone
                                MyZones(MyZonesCount).ReadFromXML(MyNodeReadLists)

                            Case Is = "UseProbeConfigFile"
                                UseProbeConfigFile = xnode.ChildNodes(i).InnerText

                            Case Is = "ProbeConfigIndex"
                                ProbeConfigIndex = xnode.ChildNodes(i).InnerText

                            ' Seeing a file name triggers the lookup after the loop, which can
                            ' replace the ProbeConfigIndex read from the file.
                            Case Is = "ProbeConfigFile"
                                ProbeConfigFile = xnode.ChildNodes(i).InnerText
                                UseProbeConfiguration = True

                            Case Is = "DefineReportPoints"
                                DefineReportPoints = xnode.ChildNodes(i).InnerText

                            Case Is = "ReadingPointTable"
                                ' Unlike Reading and MaxMinZone, the report point table receives
                                ' the element itself rather than its child list.
                                MyReportPoints = New ReadingPointTable
                                Call MyReportPoints.ReadFromXML(xnode.ChildNodes(i))

                            Case Is = "UseTransposeCorrection"
                                UseTransposeCorrection = xnode.ChildNodes(i).InnerText

                            Case Is = "TransposeIndex"
                                TransposeIndex = xnode.ChildNodes(i).InnerText

                            Case Is = "SumFromTop"
                                SumFromTop = xnode.ChildNodes(i).InnerText

                            Case Is = "UseCustomBaseReading"
                                UseCustomBaseReading = xnode.ChildNodes(i).InnerText

                            Case Is = "BaseReadingIndex"
                                BaseReadingIndex = xnode.ChildNodes(i).InnerText

                            Case Is = "DepthType_Difference"
                                DepthType_Difference = xnode.ChildNodes(i).InnerText

                            Case Is = "UseDifferentElevations"
                                UseDifferentElevations = xnode.ChildNodes(i).InnerText

                            ' A GraphScale element builds the scale with the horizontal flag False
                            ' and the flag stops the default scale from replacing it after the
                            ' loop.
                            Case Is = "GraphScale"
                                HasCustomScale = True
                                GraphScaleCumulative = New GraphScale(MyS.UnitsDx, False)
                                GraphScaleCumulative.TYPE = GraphType.Horzintal_Displacement
                                GraphScaleCumulative.ReadXml(xnode.ChildNodes(i).ChildNodes)

                            Case Is = "ReportDepths"
                                ReportDepths = xnode.ChildNodes(i).InnerText

                            Case Is = "PlotExcavationDepth"
                                PlotExcavationDepth = xnode.ChildNodes(i).InnerText

                            Case Is = "PlotWaterLevels"
                                PlotWaterLevels = CType(xnode.ChildNodes(i).InnerText, Integer)

                            ' A true value sets sequence 1 and false leaves it unchanged; if
                            ' SISGEO_ReadingSequence also appears, whichever comes later in the
                            ' file wins.
                            Case Is = "SISGEO_Force_A1B1B3B4"
                                If CType(xnode.ChildNodes(i).InnerText, Boolean) = True Then
                                    SISGEO_ReadingSequence = 1
                                End If

                            Case Is = "SISGEO_ReadingSequence"
                                SISGEO_ReadingSequence = xnode.ChildNodes(i).InnerText

                            Case Is = "SISGEO_DIR_A"
                                SISGEO_DIR_A = xnode.ChildNodes(i).InnerText

                            Case Is = "SISGEO_DIR_B"
                                SISGEO_DIR_B = xnode.ChildNodes(i).InnerText

                            Case Is = "X_PixelPlan"
                                X_PixelPlan = xnode.ChildNodes(i).InnerText

                            Case Is = "Y_PixelPlan"
                                Y_PixelPlan = xnode.ChildNodes(i).InnerText

                            Case Is = "IncludeBottomABSpoint"
                                IncludeBottomABSpoint = xnode.ChildNodes(i).InnerText

                            Case Is = "ShowDescription"
                                ShowDescription = xnode.ChildNodes(i).InnerText

                            Case Is = "QuickDescribe"
                                QuickDescribe = xnode.ChildNodes(i).InnerText

                            Case Is = "GeokonDateFormat"
                                GeokonDateFormat = xnode.ChildNodes(i).InnerText

                            Case Is = "IsHorizontalInclinometer"
                                IsHorizontalInclinometer = CType(xnode.ChildNodes(i).InnerText, Boolean)

                            Case Is = "UseCustomElevations"
                                UseCustomElevations = xnode.ChildNodes(i).InnerText

                            Case Is = "TopCustomEL"
                                TopCustomEL = xnode.ChildNodes(i).InnerText

                            Case Is = "BotCustomEL"
                                BotCustomEL = xnode.ChildNodes(i).InnerText

                            Case Is = "FontSize"
                                FontSize = CType(xnode.ChildNodes(i).InnerText, Integer)

                            Case Is = "FontSizeLegend"
                                FontSizeLegend = CType(xnode.ChildNodes(i).InnerText, Integer)

                            Case Is = "MarkerSize"
                                MarkerSize = CType(xnode.ChildNodes(i).InnerText, Integer)

                            Case Is = "ConnectToDatabase"
                                ConnectToDatabase = CType(xnode.ChildNodes(i).InnerText, Boolean)

                            Case Is = "DatabaseFile"
                                DatabaseFile = CType(xnode.ChildNodes(i).InnerText, String)

                            Case Is = "DatabaseFileIsABSOLUTE"
                                DatabaseFileIsABSOLUTE = CType(xnode.ChildNodes(i).InnerText, Boolean)

                            Case Is = "DatabasePointer"
                                DatabasePointer = CType(xnode.ChildNodes(i).InnerText, Integer)

                            Case Is = "CheckSumsInDXunits"
                                CheckSumsInDXunits = CType(xnode.ChildNodes(i).InnerText, Boolean)

                            Case Is = "UseCustomWarningLevels"
                                UseCustomWarningLevels = CType(xnode.ChildNodes(i).InnerText, Boolean)

                            Case Is = "MyWarningLevels"
                                ' The warning levels are read from the element's children into the
                                ' WarningLevels field, which is passed along.
                                Call WarningLevel.ReadArrayXML(xnode.ChildNodes(i).ChildNodes, WarningLevels)

                            Case Is = "DUX_FORMAT"
                                DUX_FORMAT = CType(xnode.ChildNodes(i).InnerText, Integer)

                        End Select

                    Next

                End If

            Next

            ' A match needs the stored name to equal the probe name plus ".xml", e.g. "P1.xml"
            ' matches a probe named "P1"; with no match, or no probes loaded, ProbeConfigIndex
            ' keeps the value read from the file or -1.
            If UseProbeConfiguration = True Then
                'let's search which one is the probe Config File
                If Not (MyProbes Is Nothing) Then
                    For i As Integer = 0 To MyProbes.GetUpperBound(0)
                        If (ProbeConfigFile = (MyProbes(i).ProbeName & ".xml")) Then
                            ProbeConfigIndex = i
                            Exit For
                        End If
                    Next
                End If
            End If


            ' The default scale is built only after the loop so that IsHorizontalInclinometer is
            ' known, whatever the order of the elements.
            If HasCustomScale = False Then
                GraphScaleCumulative = New GraphScale(MyS.UnitsDx, IsHorizontalInclinometer)
            End If

            ' The custom flag is always copied onto the Y axis; since UseCustomElevations is not
            ' reset above, a file without that tag leaves it at its prior value.
            GraphScaleCumulative.Yaxis.IsCustom = UseCustomElevations

            ' With custom elevations, the top elevation becomes the axis maximum and the bottom
            ' elevation the minimum.
            If UseCustomElevations = True Then
                GraphScaleCumulative.Yaxis.Max = TopCustomEL
                GraphScaleCumulative.Yaxis.Min = BotCustomEL
            End If

' Both normal completion and any error end here, and the caller gets no signal that loading
' stopped early.
L162:
        End Sub


    End Class

End Module
End Namespace
