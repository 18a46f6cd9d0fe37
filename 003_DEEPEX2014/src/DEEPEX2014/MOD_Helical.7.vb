' Parses a helical anchor section from a delimited text record, finds which design-section
' supports are helical anchors, resizes the helix plate list, builds short text labels for the
' section, and saves or loads it as XML. FromString reads fields in a fixed order from one shared
' cursor, then passes that cursor to StringToTieback and to the plate parsers, so the writer's
' field order must match exactly. The array form of UsedHelicals gathers support indexes from each
' section through the single-section form and then tidies the list. Loading from XML converts
' units whenever the stored unit system differs from the project's.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Helical

    Partial Public Class Helical_Anchor

        'POINT LOADS return these parameters
        Public SectionType As Integer

        ''' <summary>
        ''' nST is the read position in e1 shared by every GetTextToCharNew call, so each field
        ''' starts where the previous one ended; the name ends at a carriage return, and the other
        ''' fields end at delimiter D.
        ''' </summary>
        Public Sub FromString(ByRef H As Helical_Anchor, ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation)

            Name = GetTextToCharNew(e1, nST, ControlChars.Cr)

            MAN = GetTextToCharNew(e1, nST, D)
            TEL = GetTextToCharNew(e1, nST, D)
            WEB = GetTextToCharNew(e1, nST, D)
            Dp = CDbl(GetTextToCharNew(e1, nST, D))
            Tp = CDbl(GetTextToCharNew(e1, nST, D))
            A = CDbl(GetTextToCharNew(e1, nST, D))

            I = CDbl(GetTextToCharNew(e1, nST, D))  'I
            Sxx = CDbl(GetTextToCharNew(e1, nST, D)) 'S
            Zxx = CDbl(GetTextToCharNew(e1, nST, D)) 'Z
            r = CDbl(GetTextToCharNew(e1, nST, D))
            J = CDbl(GetTextToCharNew(e1, nST, D))
            Ty = CDbl(GetTextToCharNew(e1, nST, D))
            Tplastic = CDbl(GetTextToCharNew(e1, nST, D))

            ' The list is reset to one plate holding the shared plate fields; it is replaced later
            ' when per-plate records are present.
            MyPlates.Clear()
            MyPlates.Add(New Helical_Plate)
            MyPlates(0).S = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).Dh = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).Th = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).AhelixEffective = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).Pitch = CDbl(GetTextToCharNew(e1, nST, D))

            Nhelix = CInt(GetTextToCharNew(e1, nST, D))
            InitialOffset = CDbl(GetTextToCharNew(e1, nST, D))
            Fy = CDbl(GetTextToCharNew(e1, nST, D))
            Fu = CDbl(GetTextToCharNew(e1, nST, D))
            E = CDbl(GetTextToCharNew(e1, nST, D))
            QuT = CDbl(GetTextToCharNew(e1, nST, D))
            Qshaft = CDbl(GetTextToCharNew(e1, nST, D))

            DFRP = CDbl(GetTextToCharNew(e1, nST, D))
            DFRC = CDbl(GetTextToCharNew(e1, nST, D))
            UseLimitingEffectiveStress = CBool(GetTextToCharNew(e1, nST, D))
            LimitSVE = CDbl(GetTextToCharNew(e1, nST, D))
            UseSoilBonds = CBool(GetTextToCharNew(e1, nST, D))
            IncludeShaftFriction = CDbl(GetTextToCharNew(e1, nST, D))

            ShaftIsGrouted = CBool(GetTextToCharNew(e1, nST, D))
            ShaftGroutDiameter = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).Qs = CDbl(GetTextToCharNew(e1, nST, D))
            MyPlates(0).QsAll = CDbl(GetTextToCharNew(e1, nST, D))
            kT = CDbl(GetTextToCharNew(e1, nST, D))
            TorqueRating = CDbl(GetTextToCharNew(e1, nST, D))

            ' Records older than version 8.147 lack this field, so the default 4 is used and the
            ' cursor does not move; for example, MyVER 8.148 reads ElasticModification but not
            ' UseDifferentPlates.
            If MyVER >= 8.147 Then ElasticModification = CDbl(GetTextToCharNew(e1, nST, D)) Else ElasticModification = 4

            If MyVER >= 8.149 Then UseDifferentPlates = CBool(GetTextToCharNew(e1, nST, D)) Else UseDifferentPlates = False


            ' The final field of this block ends at a carriage return rather than at D.
            UseTorqueRatingMethod = CBool(GetTextToCharNew(e1, nST, ControlChars.Cr))

            ' StringToTieback returns the new cursor, and any plate records follow the tieback
            ' data.
            nST = StringToTieback(e1, nST, MyTB, D, MyVER, MyI)

            If MyVER >= 8.149 Then
                If UseDifferentPlates Then


                    'Deserialize the collection
                    Dim a As Integer
                    Dim nSTS1 As Integer
                    ' The single plate read above is kept so it can be restored if per-plate
                    ' parsing fails.
                    Dim plate0 As Helical_Plate = MyPlates(0)
                    MyPlates.Clear()
                    For a = 0 To Nhelix - 1
                        MyPlates.Add(New Helical_Plate)
                        Try
                            ' Each plate's starting cursor is saved; on an exception the cursor
                            ' returns there, per-plate mode is switched off, and the plate list
                            ' goes back to plate0 alone.
                            nSTS1 = nST
                            MyPlates(a).FromString(e1, nST, D, MyVER)

                        Catch ex As Exception
                            nST = nSTS1
                            UseDifferentPlates = False
                            MyPlates.Clear()
                            MyPlates.Add(plate0)
                            Exit For

                        End Try
                    Next a
                Else
                    ' When all plates are alike, only plate 0 reads its extended record.
                    MyPlates(0).FromString(e1, nST, D, MyVER)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Runs the single-section overload on each section, and all of them append to the same
        ''' Iused. If any section has a helical anchor, duplicates are then removed along with
        ''' entries below -1, and the result is True.
        ''' </summary>
        Public Function UsedHelicals(ByRef DS() As DesignSection, ByRef Iused() As Integer) As Boolean
            Dim counterX As Integer
            Dim a As Integer

            counterX = DS.GetUpperBound(0)
            Dim HUsed As Boolean
            Dim HUsed1 As Boolean
            For a = 0 To DS.GetUpperBound(0)
                HUsed = UsedHelicals(DS(a), Iused)
                If HUsed Then HUsed1 = True
            Next a

            If HUsed1 Then
                Dim s As Integer
                s = Array_removeDuplicates(Iused)

                ' The loop walks backward so that removing an entry does not shift indexes that
                ' have not been visited yet.
                For a = Iused.GetUpperBound(0) To 0 Step -1
                    If Iused(a) < -1 Then Array_RemoveItem(Iused, a)
                Next a
            End If
            Return HUsed1
        End Function
        ''' <summary>
        ''' Appends the Index of each support with Type 0 that is a helical anchor, growing Iused by
        ''' one slot each time. If Iused already has upper bound 1, the first match goes in slot 2.
        ''' It returns True if anything was appended; with no supports, the 0 converts to False.
        ''' </summary>
        Public Function UsedHelicals(ByRef DS As DesignSection, ByRef Iused() As Integer) As Boolean
            Dim a As Integer
            Dim countersupport As Integer
            If DS.Supports.Count = 0 Then
                UsedHelicals = 0
            Else


                ' An array that is Nothing starts the counter at -1, so the first match lands at
                ' index 0.
                If Iused Is Nothing Then
                    countersupport = -1
                Else
                    countersupport = Iused.GetUpperBound(0)
                End If


                For a = 0 To DS.Supports.Count - 1
                    If DS.Supports(a).Type = 0 Then
                        If DS.Supports(a).IsHelicalAnchor Then
                            countersupport += 1
                            ReDim Preserve Iused(countersupport)
                            Iused(countersupport) = DS.Supports(a).Index
                            UsedHelicals = True
                        End If
                    End If
                Next a
            End If


        End Function
        ''' <summary>
        ''' nP1 is the highest plate index, so nP1 = 2 gives three new, blank plates.
        ''' </summary>
        Public Sub ResetNumberOfPlates(ByRef nP1 As Integer)
            Dim a As Integer
            '--add plates as necessary
            MyPlates.Clear()
            For a = 0 To nP1
                MyPlates.Add(New Helical_Plate)
            Next a
        End Sub
        ''' <summary>
        ''' With Preserve set, growing copies the last existing plate into each new plate, and
        ''' shrinking drops plates from the end. For example, going from four plates (nP0 = 3) to
        ''' nP1 = 5 adds plates 4 and 5 as copies of plate 3.
        ''' </summary>
        Public Sub ResetNumberOfPlates(ByRef nP1 As Integer, Preserve As Boolean)
            'If Preserve = True, then keep plate characteristics that havent changed
            Dim a As Integer
            If Preserve Then
                'can preserve "old" data if plate counts are close
                Dim nP0 As Integer = MyPlates.Count - 1
                'if there are more plates than before (say fom four to six plates)
                If nP1 > nP0 Then
                    For a = nP0 + 1 To nP1
                        MyPlates.Add(New Helical_Plate)
                        MyPlates(nP0).CopyTo(MyPlates(a))
                    Next a
                ElseIf nP1 < nP0 Then
                    ' Removal runs from the highest index down, so the indexes still to be removed
                    ' stay valid.
                    For a = nP0 To nP1 + 1 Step -1
                        MyPlates.RemoveAt(a)
                    Next a
                Else
                    'keep same number of plates
                    Exit Sub
                End If
            Else
                ' Without Preserve, every plate is replaced by a blank one, as in the one-argument
                ' overload.
                MyPlates.Clear()
                For a = 0 To nP1
                    MyPlates.Add(New Helical_Plate)
                Next a
            End If
        End Sub
        ''' <summary>
        ''' When all plates are alike, the label is count, "x", diameter and unit; Nhelix 3 with Dh
        ''' 8 gives "3x8" followed by UnitD. Otherwise each rounded diameter is followed by "S". Any
        ''' error jumps to L0, and an empty result becomes "N/A".
        ''' </summary>
        Public Function Return_HelixStringSummary(ByRef MyI As ProjectInformation) As String
            On Error GoTo L0
            If UseDifferentPlates = False Then
                Return_HelixStringSummary = CStr(Nhelix) & "x" & Math.Round(MyPlates(0).Dh, MyI.RoundDX) & MyI.UnitD
            Else
                For a As Integer = 0 To MyPlates.Count - 1
                    Return_HelixStringSummary = Return_HelixStringSummary & Math.Round(MyPlates(a).Dh, MyI.RoundDX) & "S"
                Next
            End If


L0:
            If Return_HelixStringSummary = "" Then
                Return_HelixStringSummary = "N/A"
            End If
        End Function
        Public Function Return_HelixStringSummary(ByVal OptFull As Boolean, ByRef MyI As ProjectInformation) As String
            On Error GoTo L0


            ' PP and HS show Dp and Tp, while SS shows Dp only. An unlisted section type leaves
            ' just a leading space before the plate label.
            Select Case SectionType
                Case SectionTypes.PipePile
                    Return_HelixStringSummary = "PP" & Math.Round(Dp, MyI.RoundDX) & "x" & Math.Round(Tp, MyI.RoundDX)
                Case SectionTypes.SolidSquare
                    Return_HelixStringSummary = "SS" & Math.Round(Dp, MyI.RoundDX)
                Case SectionTypes.HollowSquare
                    Return_HelixStringSummary = "HS" & Math.Round(Dp, MyI.RoundDX) & "x" & Math.Round(Tp, MyI.RoundDX)
            End Select
            ' This calls the one-argument overload to append the plate label.
            Return_HelixStringSummary = Return_HelixStringSummary & " " & Return_HelixStringSummary(MyI)


L0:
            If Return_HelixStringSummary = "" Then
                Return_HelixStringSummary = "N/A"
            End If
        End Function
        ''' <summary>
        ''' The existing file is deleted first so the writer starts empty, and a failed delete, such
        ''' as for a missing file, is ignored. WriteStartDocument(True) marks the document as
        ''' standalone.
        ''' </summary>
        Public Sub SaveXMLFile(ByVal myFile1 As String)
            'must first delete the existing file if Overwrite is to be perfomed
            Dim MyX As XmlTextWriter
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try

            'Create the new XMLTextWriter.
            MyX = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            ' Start the Xml Document.
            MyX.WriteStartDocument(True)

            'write all data
            WriteToXML(MyX, Name, Project3D.GeneralInfo)
            MyX.WriteEndDocument()

            ' Close the Xml stream.
            MyX.Close()
        End Sub
        ''' <summary>
        ''' IsCalculated is cleared so that loaded data needs recalculation. Any error jumps to L0
        ''' and leaves the result False.
        ''' </summary>
        Public Function OpenFromXML(ByRef WorkingDir As String) As Boolean
            On Error GoTo L0
            OpenFromXML = False
            IsCalculated = False

            Dim XProfileSet As XmlNodeList = ReturnXmlNodeList(WorkingDir, "/HelicalSection")
            Dim XProfileSEcond As XmlNode
            Dim oldUnitSystem As Integer

            For Each XProfileSEcond In XProfileSet
                If XProfileSEcond.LocalName = "HelicalSection" Then
                    ' ReadFromXML receives oldUnitSystem by reference along with the project
                    ' information.
                    ReadFromXML(XProfileSEcond, oldUnitSystem, Project3D.GeneralInfo)
                End If

            Next

            ' Unit systems are numbered from 1, hence the -1 when indexing UnitConvert; conversion
            ' happens only when the two systems differ.
            If oldUnitSystem <> Project3D.GeneralInfo.UnitSystem Then
                Dim FF As UnitConversion
                FF = DetermineUnitConvertor(UnitConvert(oldUnitSystem - 1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))

                ModifyUnits(FF, True)
            End If

            OpenFromXML = True

L0:
        End Function
    End Class
End Module
End Namespace
