' Models stone columns as rectangular soil zones described by a diameter, spacing, position and
' length, and keeps a list of them in step with the project's stages. Each column owns a SoilZone:
' ResetZonePoints rebuilds its outline from x, z, D and L, and stage edits, unit changes and hit
' tests are passed on to it. The effect ratio is either the area of a circle of diameter D over a
' D by S cell or a user percentage, and it chooses the hatch style. Lists are copied, converted
' and written to XML one column at a time, and read back by element name.
Imports System.Xml
Imports DEEPEX2014.MOD_SoilZone
Imports DEEPEX2014
Namespace DEEPEX2014
Public Module MOD_StoneColumn
#Region "Class Definitions"
    Public Class StoneColumn
        Public Name As String
        ''' <summary>
        ''' D and S default to 3 and 10. SetDefault lowers them to 1 and 3 when MyU is above 1.
        ''' </summary>
        Public D As Double = 3
        Public S As Double = 10
        Public x As Double
        Public z As Double
        Public L As Double
        ''' <summary>
        ''' Selects the branch of ReturnEffectRatio: the circle-over-cell ratio by default, or
        ''' UserPercentStrength read as a percent.
        ''' </summary>
        Public StrengthMode As Integer = Strength_ModeSimpleReplace
        Public Const Strength_ModeSimpleReplace As Integer = 0
        Public Const Strength_ModeUserPercent As Integer = 1
        Public UserPercentStrength As Double = 25
        Public MyZone As New SoilZone
        Public J As Double = 0
        Public J_MODE As Integer = 0
        Public GeosyntheticTag As String
        Public GEOTEXTILE_MODE As Integer = 0
        Public Const GEOTEXTILE_MODE_NL As Integer = 1
        Public GeosyntheticStrengthMode As Integer = 0
        ''' <summary>
        ''' Each column's zone gets the same stage edit, so stage indices stay aligned across every
        ''' column in the list.
        ''' </summary>
        Public Shared Sub AddStage(ByRef z As List(Of StoneColumn))
            For Each sc As StoneColumn In z
                sc.MyZone.AddStage()
            Next
        End Sub
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef Z As List(Of StoneColumn))
            For Each sc As StoneColumn In Z
                sc.MyZone.DeleteStage(MyN)
            Next
        End Sub
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef z As List(Of StoneColumn))
            For Each sc As StoneColumn In z
                sc.MyZone.InsertStage(MyN)
            Next
        End Sub
        Public Sub SetDefault(ByVal MyU As Integer)
            If MyU > 1 Then
                D = 1
                S = 3
            End If
        End Sub
        ''' <summary>
        ''' MyZone is taken from MyZone.Clone() rather than by copying the reference, so the copy
        ''' has its own zone object.
        ''' </summary>
        Public Function clone() As StoneColumn
            Dim x As New StoneColumn
            x.Name = Name
            x.D = D
            x.S = S
            x.x = Me.x
            x.z = Me.z
            x.L = L
            x.MyZone = MyZone.Clone()
            x.StrengthMode = StrengthMode
            x.UserPercentStrength = UserPercentStrength
            x.GeosyntheticTag = GeosyntheticTag
            x.J_MODE = J_MODE
            x.J = J
            x.GeosyntheticStrengthMode = GeosyntheticStrengthMode
            x.GEOTEXTILE_MODE = GEOTEXTILE_MODE
            Return x
        End Function
        Public Shared Function CloneList(ByRef L As List(Of StoneColumn)) As List(Of StoneColumn)
            Dim Z As New List(Of StoneColumn)
            For Each sc As StoneColumn In L
                Z.Add(sc.clone)
            Next
            Return Z
        End Function
        ''' <summary>
        ''' Writes one wrapper element tagged with ID. Inside it, each column's ID attribute is its
        ''' zero-based position in L.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of StoneColumn), ByRef ID As String, Optional ByRef GENNAME As String = "StoneColumnList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim Ci As Integer = -1
            For Each sc As StoneColumn In L
                Ci = Ci + 1
                sc.WriteToXML(w, Ci)
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of StoneColumn))
            ' L is replaced, not appended to. Child nodes not named StoneColumn are skipped.
            L = New List(Of StoneColumn)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "StoneColumn"
                        Dim sc As New StoneColumn
                        sc.ReadXML(xn.ChildNodes)
                        L.Add(sc)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("StoneColumn")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("D", D)
            w.WriteElementString("S", S)
            w.WriteElementString("x", x)
            w.WriteElementString("z", z)
            w.WriteElementString("L", L)
            w.WriteElementString("StrengthMode", StrengthMode)
            w.WriteElementString("UserPercentStrength", UserPercentStrength)
            MyZone.WriteToXML(w, "MyZone")
            w.WriteElementString("J", J)
            w.WriteElementString("GeosyntheticTag", GeosyntheticTag)
            w.WriteElementString("J_MODE", J_MODE)
            w.WriteElementString("GeosyntheticStrengthMode", GeosyntheticStrengthMode)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Values are matched by element name, so order does not matter. Names that are not listed
        ''' are ignored, and fields with no element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "Name"
                        Name = xn.InnerText
                    Case "D"
                        D = CDbl(xn.InnerText)
                    Case "S"
                        S = CDbl(xn.InnerText)
                    Case "x"
                        x = CDbl(xn.InnerText)
                    Case "z"
                        z = CDbl(xn.InnerText)
                    Case "L"
                        L = CDbl(xn.InnerText)
                    Case "StrengthMode"
                        StrengthMode = CInt(xn.InnerText)
                    Case "UserPercentStrength"
                        UserPercentStrength = CDbl(xn.InnerText)
                    Case "SoilZone"
                        ' The zone is read from a child named SoilZone.
                        MyZone.ReadXML(xn.ChildNodes)
                    Case "J"
                        J = CDbl(xn.InnerText)
                    Case "GeosyntheticTag"
                        GeosyntheticTag = xn.InnerText
                    Case "J_MODE"
                        J_MODE = CInt(xn.InnerText)
                    Case "GeosyntheticStrengthMode"
                        GeosyntheticStrengthMode = CInt(xn.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds the zone as a rectangle D wide, centred on x, running from top z down to z - L.
        ''' For example, x=5, D=2, z=0 and L=10 give corners (4,0), (6,0), (6,-10) and (4,-10).
        ''' SetMinMaxXY then refreshes the zone's bounds from these points.
        ''' </summary>
        Public Sub ResetZonePoints()
            MyZone.PT.Clear()
            MyZone.PT.Add(New Dpoint With {.X = x - D / 2, .Y = z})
            MyZone.PT.Add(New Dpoint With {.X = x + D / 2, .Y = z})

            MyZone.PT.Add(New Dpoint With {.X = x + D / 2, .Y = z - L})
            MyZone.PT.Add(New Dpoint With {.X = x - D / 2, .Y = z - L})
            MyZone.SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' With D=3 and S=10, the ratio is (π·9/4)/(3·10) ≈ 7.069/30 ≈ 0.236. A StrengthMode
        ''' outside the two constants falls through the Select and returns 0.
        ''' </summary>
        Public Function ReturnEffectRatio() As Double
            Select Case StrengthMode
                Case Strength_ModeSimpleReplace
                    Dim a As Double = (Math.PI * (D ^ 2) / 4)
                    ' A zero spacing is treated as touching columns, and it writes D back into S
                    ' itself. With D=3 this gives π/4 ≈ 0.785.
                    If S = 0 Then S = D
                    Return a / (D * S)
                Case Strength_ModeUserPercent
                    Return UserPercentStrength / 100.0
            End Select
        End Function
        ''' <summary>
        ''' Returns the zero-based positions in T whose zone reports a hit at (x1, y1). Callers get
        ''' Nothing, not an empty list, when T is empty or nothing is hit.
        ''' </summary>
        Public Shared Function ReturnDetectedList(ByRef x1 As Integer, ByRef y1 As Integer, ByRef T As List(Of StoneColumn)) As List(Of Integer)
            If T.Count = 0 Then Return Nothing
            Dim L As New List(Of Integer)
            Dim ci As Integer = -1
            For Each sc As StoneColumn In T
                ci = ci + 1
                If sc.MyZone.MyDetect.IsDetected(x1, y1) Then L.Add(ci)
            Next
            If L.Count > 0 Then Return L Else Return Nothing
        End Function
        ''' <summary>
        ''' Maps the effect ratio in percent to a style code in 10-point bands, checked from the top
        ''' down. With the default 23.6 % the result is 8, and anything under 20 % gives 7.
        ''' </summary>
        Public Function ReturnHatchStyle() As Integer
            Dim v As Double = ReturnEffectRatio() * 100
            Select Case v
                Case Is >= 90 : Return 17
                Case Is >= 80 : Return 16
                Case Is >= 70 : Return 14
                Case Is >= 60 : Return 13
                Case Is >= 50 : Return 12
                Case Is >= 40 : Return 11
                Case Is >= 30 : Return 10
                Case Is >= 20 : Return 8
                Case Else : Return 7
            End Select
        End Function
        Public Shared Sub ModifyUnits(ByRef L As List(Of StoneColumn), ByRef U As UnitConversion, ByVal DoRound As Boolean)
            For Each sc As StoneColumn In L
                sc.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Lengths x, z, L, D and S are scaled by U.L. J is scaled by U.F / U.L, the same as a
        ''' force per length.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            x = x * U.L
            L = L * U.L
            z = z * U.L
            D = D * U.L
            S = S * U.L
            J = J * (U.F / U.L)
            If DoRound Then
                x = Math.Round(x, U.rL)
                L = Math.Round(L, U.rL)
                z = Math.Round(z, U.rL)
                D = Math.Round(D, U.rL)
                S = Math.Round(S, U.rL)
                ' J is rounded to one more digit than rF, while the lengths use rL.
                J = Math.Round(J, U.rF + 1)
            End If
            ' If the zone conversion throws, the exception is dropped. The column's own fields
            ' stay converted either way.
            Try
                MyZone.ModifyUnits(U)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' For a non-prismatic section, this blends linearly from the previous section's D
        ''' (percentage 0) to this D (percentage 1). For example, a previous D of 2, this D of 4 and
        ''' percentage 0.5 give 3. The value passes through a Single. Otherwise it returns D
        ''' unchanged.
        ''' </summary>
        Public Overloads Function getDsideWiz(ByRef nonhelicalsections As List(Of StoneColumn), Optional percentage As Single = 1, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)

            If isNonPrismatic Then
                Dim val As Single = percentage * (D - nonhelicalsections(previousSectionId).D) + nonhelicalsections(previousSectionId).D
                Return val
            Else
                Return D
            End If
        End Function
        Public Overloads Function getDside(Optional percentage As Single = 1, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)

            If isNonPrismatic Then
                ' This works the same as getDsideWiz, but the previous section comes from
                ' Project3D.StoneColumnSections instead of a list passed in.
                Dim val As Single = percentage * (D - MOD_3D_Project.Project3D.StoneColumnSections(previousSectionId).D) + MOD_3D_Project.Project3D.StoneColumnSections(previousSectionId).D
                Return val
            Else
                Return D
            End If
        End Function
    End Class

#End Region
End Module
End Namespace
