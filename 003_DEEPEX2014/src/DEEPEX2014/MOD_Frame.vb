' Models frame joints and external moment resistances, with their XML persistence, copying and
' unit conversion. Joint holds a node, an external flag, a bar diameter and two arrays of member
' connections. Frame_External_Resistance holds a top and bottom moment pair. Module routines write
' and read the shared Joints array. Writers store each array's upper bound, not its length, with
' -1 for an absent array. Readers size the array from that bound before filling elements, so the
' count element must come before the items it sizes.
Namespace DEEPEX2014
Public Module MOD_Frame
    Public Class Joint
        Public Name As String
        ''' <summary>
        ''' Each entry pairs a member index with an IsAtEnd flag; the column array below has the
        ''' same shape.
        ''' </summary>
        Public Beam_indexes() As MemberConnection
        Public Column_indexes() As MemberConnection
        Public Joint_node As MOD_RC_Slab.Node3D
        Public Is_External_joint As Boolean
        Public Max_bar_diameter As Double
        Public Sub New()
            Name = "Joint"
            ' Each array starts with one zero entry, so a new joint never has Nothing arrays and
            ' writes an upper bound of 0.
            ReDim Beam_indexes(0)
            Beam_indexes(0).index = 0
            Beam_indexes(0).IsAtEnd = False
            ReDim Column_indexes(0)
            Column_indexes(0).index = 0
            Column_indexes(0).IsAtEnd = False
            Joint_node = New MOD_RC_Slab.Node3D()
            Is_External_joint = False
            Max_bar_diameter = 90.0#
        End Sub
        Public Sub WriteJointToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String)
            x.WriteStartElement("Joint")
            x.WriteAttributeString("id", id)
            x.WriteElementString("Name", Name)
            ' WriteElementString takes a string, so the Double coordinates and flags are converted
            ' implicitly with the current culture.
            x.WriteElementString("Joint_node_x", Joint_node.X)
            x.WriteElementString("Joint_node_y", Joint_node.Y)
            x.WriteElementString("Joint_node_z", Joint_node.Z)
            x.WriteElementString("Is_External_joint", Is_External_joint)
            x.WriteElementString("Max_bar_diameter", Max_bar_diameter)
            Dim I As Integer
            If (Beam_indexes IsNot Nothing) Then
                Dim U As Integer = Beam_indexes.GetUpperBound(0)
                ' The upper bound is written, so a one-element array writes 0; ReadJointXML passes
                ' the same value to ReDim and gets back an array of the same size.
                x.WriteElementString("number_of_beam_indexes", U)
                For I = 0 To U
                    ' Each name carries the entry's position, so the third entry is written as
                    ' beam_indexes_index2 and beam_indexes_IsAtEnd2.
                    x.WriteElementString("beam_indexes_index" & I, Beam_indexes(I).index)
                    x.WriteElementString("beam_indexes_IsAtEnd" & I, Beam_indexes(I).IsAtEnd)
                Next

            Else

                ' On reading, -1 skips the ReDim, so the joint keeps the single entry made by its
                ' constructor.
                x.WriteElementString("number_of_beam_indexes", -1)

            End If
            If (Column_indexes IsNot Nothing) Then
                Dim U As Integer = Column_indexes.GetUpperBound(0)
                x.WriteElementString("number_of_Column_indexes", U)
                For I = 0 To U
                    x.WriteElementString("column_indexes_index" & I, Column_indexes(I).index)
                    x.WriteElementString("column_indexes_IsAtEnd" & I, Column_indexes(I).IsAtEnd)
                Next

            Else

                x.WriteElementString("number_of_Column_indexes", -1)

            End If

            x.WriteEndElement()
        End Sub
        Public Sub ReadJointXML(ByRef xL As System.Xml.XmlNode)
            ' A value that fails to convert skips only that statement, and the field keeps its
            ' previous value.
            On Error Resume Next
            Dim x As Xml.XmlNode
            Dim I As Integer
            Dim NBI As Integer
            Dim NCI As Integer
            For Each x In xL.ChildNodes
                Select Case x.LocalName
                    Case "Name" : Name = x.InnerText
                    Case "Joint_node_x" : Joint_node.X = x.InnerText
                    Case "Joint_node_y" : Joint_node.Y = x.InnerText
                    Case "Joint_node_z" : Joint_node.Z = x.InnerText
                    Case "Is_External_joint" : Is_External_joint = x.InnerText
                    Case "number_of_beam_indexes"
                        ' NBI and NCI start at 0, so until the count element arrives only the
                        ' suffix-0 names are matched, against the constructor's single element.
                        NBI = x.InnerText
                        If (NBI > -1) Then ReDim Beam_indexes(NBI)
                    Case "number_of_Column_indexes"
                        NCI = x.InnerText
                        If (NCI > -1) Then ReDim Column_indexes(NCI)
                    Case "Max_bar_diameter" : Max_bar_diameter = x.InnerText
                End Select
                ' Every child node is checked against each suffixed name up to the bound; with NBI
                ' = 2, a node named beam_indexes_IsAtEnd1 matches when I = 1.
                If (NBI > -1) Then


                    For I = 0 To NBI
                        Select Case x.LocalName
                            Case "beam_indexes_index" & I : Beam_indexes(I).index = x.InnerText
                            Case "beam_indexes_IsAtEnd" & I : Beam_indexes(I).IsAtEnd = x.InnerText

                        End Select
                    Next

                End If
                If (NCI > -1) Then


                    For I = 0 To NCI
                        Select Case x.LocalName
                            Case "column_indexes_index" & I : Column_indexes(I).index = x.InnerText
                            Case "column_indexes_IsAtEnd" & I : Column_indexes(I).IsAtEnd = x.InnerText
                        End Select
                    Next

                End If


            Next
        End Sub

        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            If (Joint_node IsNot Nothing) Then Joint_node.ModifyUnits(U, DoRound)

            ' The diameter is scaled by U.Dmm but never rounded, whatever DoRound says; only the
            ' node receives DoRound.
            Max_bar_diameter *= U.Dmm

        End Sub
        ''' <summary>
        ''' As a structure, assigning an element copies both fields, which Copy_Joints relies on.
        ''' </summary>
        Public Structure MemberConnection
            Dim index As Integer
            Dim IsAtEnd As Boolean
        End Structure

    End Class
    Public Class Frame_External_Resistance
        Public Mrd_Top As Double
        Public Mrd_Bot As Double

        Public Sub Write_To_XML(ByRef x As System.Xml.XmlWriter, ID As Integer)
            x.WriteStartElement("Frame_resistance")
            ' The Integer ID becomes the attribute text, and Read_From_Xml uses it to place this
            ' item in the array.
            x.WriteAttributeString("id", ID)
            x.WriteElementString("Mrd_Top", Mrd_Top)
            x.WriteElementString("Mrd_Bot", Mrd_Bot)
            x.WriteEndElement()
        End Sub
        Public Sub ReadFromXML(ByRef xL As System.Xml.XmlNode)
            On Error Resume Next
            Dim x As Xml.XmlNode

            For Each x In xL.ChildNodes
                Select Case x.LocalName
                    Case "Mrd_Top" : Mrd_Top = x.InnerText
                    Case "Mrd_Bot" : Mrd_Bot = x.InnerText
                End Select

            Next

        End Sub
        Public Sub CopyTo(ByRef F2 As Frame_External_Resistance)
            ' ByRef lets the caller pass Nothing and get back a new instance holding the copied
            ' values.
            If (F2 Is Nothing) Then F2 = New Frame_External_Resistance()

            F2.Mrd_Bot = Mrd_Bot
            F2.Mrd_Top = Mrd_Top

        End Sub

        ''' <summary>
        ''' Works on the array F alone, not on this instance's fields; Items holds F's upper bound,
        ''' or -1 when F is Nothing.
        ''' </summary>
        Public Sub Write_To_XML(ByRef x As System.Xml.XmlWriter, ByRef F() As Frame_External_Resistance, ByRef ID As String)
            x.WriteStartElement("Frame_External_Resistance")
            x.WriteAttributeString("id", ID)

            Dim N As Integer = -1
            If (F IsNot Nothing) Then N = F.GetUpperBound(0)
            x.WriteElementString("Items", N)
            If (N >= 0) Then
                For I As Integer = 0 To N
                    F(I).Write_To_XML(x, I)
                Next
            End If


            x.WriteEndElement()

        End Sub
        Public Sub Read_From_Xml(ByRef xL As System.Xml.XmlNode, ByRef F() As Frame_External_Resistance)

            For Each x As Xml.XmlNode In xL.ChildNodes

                Select Case x.LocalName

                    Case "Items"
                        Dim N As Integer = x.InnerText
                        If N >= 0 Then
                            ReDim F(N)
                        Else
                            ' -1 restores the Nothing array that the writer recorded.
                            F = Nothing
                        End If

                    Case "Frame_resistance"
                        ' Items are placed by their id attribute, not by document order, so Items
                        ' must come first to size F.
                        Dim i As Integer = x.Attributes("id").Value
                        F(i) = New Frame_External_Resistance()
                        F(i).ReadFromXML(x)
                End Select
            Next

        End Sub

        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)


            Mrd_Bot *= U.M
            Mrd_Top *= U.M
            If (DoRound = True) Then
                ' Rounding to U.rM decimal places happens only when DoRound is True, after
                ' scaling.
                Mrd_Bot = Math.Round(Mrd_Bot, U.rM)
                Mrd_Top = Math.Round(Mrd_Top, U.rM)

            End If
        End Sub
        ''' <summary>
        ''' Entries that are Nothing are skipped, and a Nothing array returns at once.
        ''' </summary>
        Public Sub ModifyUnits(ByRef F() As Frame_External_Resistance, ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            If (F Is Nothing) Then Exit Sub
            Dim N As Integer = F.GetUpperBound(0)
            For I As Integer = 0 To N
                If (F(I) IsNot Nothing) Then F(I).ModifyUnits(U, DoRound)
            Next

        End Sub

    End Class

    Public Sub WriteJointsToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String)
        x.WriteStartElement("Joints")
        x.WriteAttributeString("id", "All")
        Dim I As Integer
        Dim M As Integer
        ' Works on the shared MOD_ConcreteElements.Joints array; the attribute is always "All".
        If (MOD_ConcreteElements.Joints Is Nothing) Then M = -1 Else M = MOD_ConcreteElements.Joints.GetUpperBound(0)
        x.WriteElementString("Number_of_Joints", M)
        If (M >= 0) Then
            For I = 0 To M
                ' Each joint's id is its array position, converted to the String parameter.
                MOD_ConcreteElements.Joints(I).WriteJointToXML(x, I)
            Next
        End If

        x.WriteEndElement()
    End Sub
    Public Sub ReadJointssXML(ByRef xL As System.Xml.XmlNode, ByRef SC() As MOD_Frame.Joint)
        On Error Resume Next
        ' SC is cleared first; if Number_of_Joints is missing or bad, SC stays Nothing, and each
        ' Joint assignment fails and is skipped.
        SC = Nothing
        Dim x As Xml.XmlNode
        Dim M As Integer
        Dim i As Integer : i = -1
        For Each x In xL.ChildNodes
            Select Case x.LocalName
                Case "Number_of_Joints" : M = x.InnerText : ReDim SC(M)
                Case "Joint"
                    ' Joints are stored in document order from index 0, and their id attributes
                    ' are not read.
                    i = i + 1

                    SC(i) = New MOD_Frame.Joint()
                    SC(i).ReadJointXML(x)
            End Select
        Next
    End Sub
    Public Sub Copy_Joints(ByRef J1 As Joint, ByRef J2 As Joint)
        J2.Name = J1.Name
        ' J2 gets its own new Node3D before the node copy routine is called, so the two joints do
        ' not share one node object.
        J2.Joint_node = New MOD_RC_Slab.Node3D()
        MOD_RC_Slab.Copy_Node3DC(J1.Joint_node, J2.Joint_node)
        J2.Is_External_joint = J1.Is_External_joint
        J2.Max_bar_diameter = J1.Max_bar_diameter
        Dim U As Integer
        Dim I As Integer
        ' If J1's array is Nothing, J2 keeps whatever array it already had.
        If (J1.Beam_indexes IsNot Nothing) Then
            U = J1.Beam_indexes.GetUpperBound(0)
            ReDim J2.Beam_indexes(U)
            For I = 0 To U
                ' Structure assignment copies index and IsAtEnd by value, so later edits to J2's
                ' entries leave J1 unchanged.
                J2.Beam_indexes(I) = J1.Beam_indexes(I)

            Next

        End If
        If (J1.Column_indexes IsNot Nothing) Then
            U = J1.Column_indexes.GetUpperBound(0)
            ReDim J2.Column_indexes(U)
            For I = 0 To U
                J2.Column_indexes(I) = J1.Column_indexes(I)

            Next

        End If

    End Sub


    ''' <summary>
    ''' A shared module-level setting; the three constants that follow name the values 0, 1 and 2.
    ''' </summary>
    Public Frame_Analysis_Type As Integer
    Public Const Frame_Analysis_ProvideMrd = 0
    Public Const Frame_Analysis_ProvideAst = 1
    Public Const Frame_Analysis_ProvideLoads = 2
End Module
End Namespace
