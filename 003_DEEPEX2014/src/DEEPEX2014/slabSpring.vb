Imports System.Xml
Namespace DEEPEX2014
''' <summary>
''' A point spring under a footing slab at (xc, yc): linear stiffnesses Kx, Ky, Kz, or, where
''' userdefinedx/userdefinedy is set, a user force-displacement curve in that direction (points
''' userX/userFx, userY/userFy). Rx, Ry, Rz hold the reaction per stage. Springs made from a side
''' wall result (DeepCalculator.GenerateSoilSlabSpringForWallresult) also keep the wall's active,
''' at-rest and passive thrusts per stage (FKact, FKo, FKpass) and which wall result they stand
''' for (SideIndex, WresIndex; -1 for none).
''' </summary>
Public Class slabSpring
    Public name As String = ""
    Public xc As Double
    Public yc As Double
    Public Kx As Double
    Public Ky As Double
    Public Kz As Double

    Public userdefinedx As Boolean = False
    Public userdefinedy As Boolean = False
    Public userX As New List(Of Double)
    Public userFx As New List(Of Double)
    Public userY As New List(Of Double)
    Public userFy As New List(Of Double)

    Public Rx() As Double = {0}
    Public Ry() As Double = {0}
    Public Rz() As Double = {0}

    Public FKact() As Double = {0}
    Public FKo() As Double = {0}
    Public FKpass() As Double = {0}

    Public SideIndex As Integer = -1
    Public WresIndex As Integer = -1

    ''' <summary>Sets the x-direction curve: displacements d and the matching forces F.</summary>
    Public Sub AdduserdefinedX(ByVal d As List(Of Double), ByVal F As List(Of Double))
        userX = New List(Of Double)(d)
        userFx = New List(Of Double)(F)
    End Sub
    Public Sub Adduserdefinedy(ByVal d As List(Of Double), ByVal F As List(Of Double))
        userY = New List(Of Double)(d)
        userFy = New List(Of Double)(F)
    End Sub

    ''' <summary>One reaction per stage 0 to nST; values already held are kept.</summary>
    Public Sub ResizeResults(ByVal nST As Integer)
        ReDim Preserve Rx(nST)
        ReDim Preserve Ry(nST)
        ReDim Preserve Rz(nST)
    End Sub
    Public Sub ResizeThrusts(ByVal nST As Integer)
        ReDim Preserve FKact(nST)
        ReDim Preserve FKo(nST)
        ReDim Preserve FKpass(nST)
    End Sub

    Public Function copyme() As slabSpring
        Dim c As slabSpring = DirectCast(Me.MemberwiseClone(), slabSpring)
        c.userX = New List(Of Double)(userX)
        c.userFx = New List(Of Double)(userFx)
        c.userY = New List(Of Double)(userY)
        c.userFy = New List(Of Double)(userFy)
        c.Rx = CType(Rx.Clone(), Double())
        c.Ry = CType(Ry.Clone(), Double())
        c.Rz = CType(Rz.Clone(), Double())
        c.FKact = CType(FKact.Clone(), Double())
        c.FKo = CType(FKo.Clone(), Double())
        c.FKpass = CType(FKpass.Clone(), Double())
        Return c
    End Function

    ''' <summary>
    ''' Draws the spring on the footing plan: a circle with a cross at (xc, yc), rotated with the
    ''' footing by THETA (degrees) about the footing origin, and its name beside it.
    ''' </summary>
    Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, ByVal THETA As Double)
        Dim t As Double = THETA * Math.PI / 180
        Dim x As Double = xc * Math.Cos(t) - yc * Math.Sin(t)
        Dim y As Double = xc * Math.Sin(t) + yc * Math.Cos(t)
        Dim px As Single = CSng(Xo + (x - MyG.Xmin) * MyG.ScaleX)
        Dim py As Single = CSng(Yo + (MyG.Ymax - y) * MyG.ScaleX)
        Dim r As Single = 5
        Using p As New Pen(Color.DarkGreen, 1.5F)
            g.DrawEllipse(p, px - r, py - r, 2 * r, 2 * r)
            g.DrawLine(p, px - r, py, px + r, py)
            g.DrawLine(p, px, py - r, px, py + r)
        End Using
        Using f As New Font("Arial", 7)
            g.DrawString(name, f, Brushes.DarkGreen, px + r + 1, py - r - 1)
        End Using
    End Sub

    Public Sub WriteToXML(ByRef w As XmlWriter, ByVal ID As Integer)
        w.WriteStartElement("SlabSpring")
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("name", name)
        w.WriteElementString("xc", xc)
        w.WriteElementString("yc", yc)
        w.WriteElementString("Kx", Kx)
        w.WriteElementString("Ky", Ky)
        w.WriteElementString("Kz", Kz)
        w.WriteElementString("userdefinedx", userdefinedx)
        w.WriteElementString("userdefinedy", userdefinedy)
        w.WriteElementString("userX", String.Join(";", userX))
        w.WriteElementString("userFx", String.Join(";", userFx))
        w.WriteElementString("userY", String.Join(";", userY))
        w.WriteElementString("userFy", String.Join(";", userFy))
        w.WriteEndElement()
    End Sub

    Public Sub ReadFromXML(ByRef n As XmlNode)
        For Each c As XmlNode In n.ChildNodes
            Select Case c.LocalName
                Case "name" : name = c.InnerText
                Case "xc" : xc = c.InnerText
                Case "yc" : yc = c.InnerText
                Case "Kx" : Kx = c.InnerText
                Case "Ky" : Ky = c.InnerText
                Case "Kz" : Kz = c.InnerText
                Case "userdefinedx" : userdefinedx = c.InnerText
                Case "userdefinedy" : userdefinedy = c.InnerText
                Case "userX" : userX = ReadList(c.InnerText)
                Case "userFx" : userFx = ReadList(c.InnerText)
                Case "userY" : userY = ReadList(c.InnerText)
                Case "userFy" : userFy = ReadList(c.InnerText)
            End Select
        Next
    End Sub

    Private Shared Function ReadList(ByVal s As String) As List(Of Double)
        Dim L As New List(Of Double)
        For Each v In s.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            L.Add(CDbl(v))
        Next
        Return L
    End Function
End Class
End Namespace
