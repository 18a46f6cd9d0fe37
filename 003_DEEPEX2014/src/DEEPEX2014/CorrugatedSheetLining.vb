' Models a tunnel or shaft lining made of corrugated sheet, built on the LiningSection base. The
' lining keeps one sheet object and derives the equivalent stiffness, area, inertia, height and
' weight from it in CalculatePropertieS, scaled by the project's unit factors. Loading from XML
' and changing units both rerun that calculation, so the equivalent values follow the sheet. The
' drawing code sizes the section to the picture box using the sheet height.
Namespace DEEPEX2014
''' <summary>
''' corrugated sheet lining transmitting axial loads only
''' </summary>
''' <remarks></remarks>
Friend Class corrugatedSheetLining
    Inherits LiningSection
    ''' <summary>
    ''' Created with the lining, so the property calculation and drawing have a sheet before any XML
    ''' is read.
    ''' </summary>
    Public MySheet As New MOD_CorrugatedSheeting.CorrugatedSheeting
    Friend Sub New(name As String)
        ' The type code 6 marks this lining kind; the base class starts at -1.
        type = 6
        Me.name = name
    End Sub
    ''' <summary>
    ''' clones the current object as shalllow copy
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function copyme() As Object
        Dim l As New corrugatedSheetLining(" ")
        l.name = name
        ' The copy gets its own clone of the sheet rather than sharing this instance.
        l.MySheet = MySheet.Clone
        Return l
    End Function
    Friend Overrides Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean, ByRef infoNew As MODprojectInfo.ProjectInformation)

        MySheet.ModifyUnits(U, DoRound)
        ' Recalculated after conversion so the equivalent values use the new units.
        CalculatePropertieS()
    End Sub
    Public Overrides Sub WriteToXML(ByRef v As Xml.XmlWriter, ByRef ID As String)
        v.WriteStartElement("CorrugatedSheetLining")
        v.WriteAttributeString("ID", ID)
        v.WriteElementString("Name", name)
        If MySheet IsNot Nothing Then
            ' Passes "MySheet", the node name that ReadFromXML matches when reading back.
            MySheet.WriteToXML(v, "DT", "MySheet")

        End If
        v.WriteEndElement()
    End Sub
    Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
        For Each x As Xml.XmlNode In xl

            Select Case x.LocalName
                Case "Name"
                    name = x.InnerText
                Case "MySheet"
                    ' A new sheet is made only when the node is present; otherwise the default
                    ' sheet stays.
                    MySheet = New MOD_CorrugatedSheeting.CorrugatedSheeting
                    MySheet.ReadXML(x.ChildNodes)
            End Select

        Next
        CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' calculates the geometrical properties of the section
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CalculatePropertieS()
        ' In mkS, or when lengths are in mm, E is divided by the square of the length factor;
        ' otherwise it is multiplied by the modulus factor.
        If Project3D.GeneralInfo.UnitSystem = eUnitSystem.mkS Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
            Eeq = MySheet.E / (Project3D.GeneralInfo.ConvDX ^ 2)
        Else
            Eeq = MySheet.E * Project3D.GeneralInfo.ConvE
        End If
        Aeq = CalculateA() * Project3D.GeneralInfo.ConvDX
        ' Inertia scales with the cube of the length factor, so a factor of 2 makes Ieq = Ixx × 8.
        Ieq = CalculateI() * (Project3D.GeneralInfo.ConvDX ^ 3)
        heq = CalculateH() * Project3D.GeneralInfo.ConvDX
        Weq = CalculateW() * Project3D.GeneralInfo.ConvDX
    End Sub
    Public Function CalculateH()
        CalculateH = MySheet.h

    End Function
    Public Function CalculateA()
        ' Only the effective share of the area counts; A = 10 at 80 percent gives 8.
        CalculateA = MySheet.A * MySheet.PercentEffective / 100
    End Function
    Public Function CalculateW()
        ' Weight uses the full area, not the effective area, times g of the first steel entry.
        CalculateW = MySheet.A * Project3D.Steel(0).g
    End Function
    Public Function CalculateI()
        CalculateI = MySheet.Ixx
    End Function
    Friend Overrides Function GetCorrugatedSheet() As MOD_CorrugatedSheeting.CorrugatedSheeting
        Return MySheet
    End Function

    ''' <summary>
    ''' draws the 2d section into the picturebox
    ''' </summary>
    ''' <param name="illustration"></param>
    ''' <param name="graphics"></param>
    ''' <remarks></remarks>
    Public Overrides Sub draw2DSection(ByRef illustration As System.Windows.Forms.PictureBox, ByRef graphics As System.Drawing.Graphics)
        ' Clamped to at least 1 so a zero-length sheet still draws.
        Dim L As Double = Math.Max(MySheet.L, 1)
        Dim p As New System.Drawing.Pen(Brushes.Black, 0.1)
        Dim h As Double = MySheet.h
        sectionGraphics.define(illustration, illustration.BackColor, False, 0)
        sectionGraphics.clearBackGround()
        Dim scale As Double = getScale(illustration)
        Dim Brus As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.DottedDiamond, System.Drawing.Color.Black, sectionGraphics.backgroundcolor)
        ' Draws a hatched band 30/scale thick, centred 15/scale beyond the face at -h/2.
        sectionGraphics.drawFillRectangular(p, Brus, 30 / scale, L, scale, scale, -h / 2 - 30 / scale / 2, 0, False)
        sectionGraphics.drawFillRectangular(p, Brushes.LightGray, h, L, scale, scale, 0, 0, True)


        'add captions to the lining
        Dim Vdim As String = Math.Round(h, Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitD
        sectionGraphics.drawHorDim(-h / 2, -L / 2, h / 2, -L / 2, Vdim, -20 / scale, scale)
        'draw center line
        Dim CentrLine As New Pen(Brushes.Black)
        CentrLine.DashStyle = Drawing2D.DashStyle.DashDot
        CentrLine.Width = 2
        ' Dash-dot lines at ±L/2 mark the section ends, each reaching 40 percent of the drawing
        ' width on both sides.
        sectionGraphics.drawline(CentrLine, -sectionGraphics.width * 0.4 / scale, sectionGraphics.width * 0.4 / scale, -L / 2, -L / 2, scale, scale)
        sectionGraphics.drawline(CentrLine, -sectionGraphics.width * 0.4 / scale, sectionGraphics.width * 0.4 / scale, L / 2, L / 2, scale, scale)
        sectionGraphics.RenderInPicture(graphics)
        CentrLine.Dispose()
        Brus.Dispose()
        p.Dispose()
    End Sub


    Function getScale(ByRef illustrationobject As System.Windows.Forms.PictureBox)
        If MySheet.h = 0 Then Return 1

        ' Fits h into 40 percent of the width and 80 percent of the height; for 400 × 300 and h =
        ' 20, this gives min(8, 12) = 8.
        Dim ws1 As Single = illustrationobject.Width * 0.4 / MySheet.h
        Dim ws2 As Single = illustrationobject.Height * 0.8 / MySheet.h
        getScale = Math.Min(ws1, ws2)
        ' Falls back to 1 so later divisions by the scale stay finite.
        If getScale = 0 Then getScale = 1
        If Single.IsNaN(getScale) Then getScale = 1
    End Function

End Class
End namespace
