' Handles part of the wall-section editor form. It parses a typed pipe designation into diameter
' and wall thickness, stores material choices from the combo boxes into the selected wall, adds,
' copies and deletes wall sections, and switches which material and beam-dimension controls are
' enabled or shown. The walls live in MyW1, which is kept index-aligned with the LST list box and
' the InWindex array. The pipe parser and the delete and paste handlers use the field nLST, which
' LST_SelectedIndexChanged sets, while the material handlers read LST.SelectedIndex directly.
' Adding, duplicating or deleting a wall resizes MyW1 and InWindex together and then changes
' LST.SelectedIndex, which reloads the form through LST_SelectedIndexChanged.
Option Compare Text
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_WallTypeClass
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports DeepEx.ThreadHelper

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits Form

    ''' <summary>
    ''' Parses a designation made of a prefix, the outer diameter, X and the wall thickness,
    ''' optionally followed by + and a second section for a core member, and writes pipe properties,
    ''' capacities and the name into MyW1(nLST). Any text that fails to parse jumps to
    ''' PipeFormattted, which skips every property update but still stores the raw designation as
    ''' the beam's Section.
    ''' </summary>
    Private Sub PipeSectionEnter(PipeDesignation As String, FillConcB As Boolean)
        Dim con3 As String
        Dim Section As String
        Dim Section2 As String
        Dim x, y As Double
        Dim nStart, nStop As Integer
        Dim Newline As String = vbNewLine
        Section = PipeDesignation.ToUpper
        ' Appending vbNewLine guarantees at least two characters, so Section(0) and Section(1)
        ' below cannot fail even for an empty designation, and it gives the thickness parse a
        ' terminator to read up to.
        Section = Section.TrimEnd(" ") & vbNewLine
        ' nStop is the trimmed length plus the two line-break characters. It is taken again after
        ' any bracketed text is removed.
        nStop = Section.Length
        ' Test for pile splice
        Section2 = Section(0) & Section(1)
        ' Extract outer diameter and thicness
        Dim SB1 As SteelBeam
        Dim ConcStr As String
        Dim TestSucceded As Boolean
        Dim n As Integer
        ' End Test for pile splice
        ' Testfor filling in pipe
        If Section.Contains(")") Then
            ' Bracketed text is cut out together with the one character before the opening
            ' bracket. For PM273X9.3 (FILLED) the brackets sit at indexes 10 and 17, so 9
            ' characters are removed from index 9, leaving PM273X9.3 plus the line break and an
            ' nStop of 11. Nothing is removed when the bracket is the first character or the
            ' brackets are out of order.
            Dim nStartTemp = Section.IndexOf("(")
            Dim nStopTemp = Section.IndexOf(")")
            Dim NumberOfCharactersInThisString = nStopTemp - nStartTemp + 2
            If nStartTemp > 0 AndAlso nStopTemp > nStartTemp Then Section = Section.Remove(nStartTemp - 1, NumberOfCharactersInThisString)
            nStop = Section.Length
        End If
        SB1 = New SteelBeam
        ConcStr = ""
        TestSucceded = False
        n = -1
        ' A plus sign after the first character marks a second section, and the bound n < nStop -
        ' 4 requires at least two characters after it.
        n = PipeDesignation.IndexOf("+")
        If n > 0 And n < nStop - 4 Then
            ' The length nStop - n - 3 runs from after the plus sign to the end of the
            ' designation, because nStop counts the two line-break characters: for
            ' PM273X9.3+W8X31, nStop is 17 and n is 9, giving the 5 characters W8X31.
            ConcStr = PipeDesignation.Substring(n + 1, nStop - 1 - n - 2)
            Try
                ' The two characters after the plus sign decide whether the second part is itself
                ' a pipe (PM or PP) or a catalogue section.
                con3 = Section(n + 1) + Section(n + 2)
                TestSucceded = True
            Catch ex As Exception
                TestSucceded = False
            End Try
            If StrComp(con3, "PM", CompareMethod.Text) = 0 Or StrComp(con3, "PP", CompareMethod.Text) = 0 Then
                ' A pipe core is parsed by the three-argument overload into SB1; an exception
                ' there clears TestSucceded, so the outer pipe is then treated as having no core.
                ConcStr = Section.Substring(n + 1, nStop - 1 - n - 1)
                Try
                    PipeSectionEnter(ConcStr, False, SB1)
                Catch ex As Exception
                    TestSucceded = False
                End Try
            Else
                Try
                    ' Any other second part is looked up by name in the steel member database; an
                    ' exception from the lookup also clears TestSucceded.
                    GetSteelBeamFromDataBaseNew(ConcStr, SB1, ReadMetricSteelMemberDatabase, P3.GeneralInfo.UnitSystem, True)
                    TestSucceded = True
                Catch ex As Exception
                    TestSucceded = False
                End Try
            End If
        End If
        ' With a valid second section the thickness is read only up to the plus sign instead of up
        ' to the line break, so PM273X9.3+W8X31 yields 9.3 rather than the whole tail.
        If TestSucceded Then Newline = "+"
        ' The prefix length sets where the diameter starts: 2 for PM, 3 for CHS, 6 for GB-SSP and
        ' 1 for Ø. Section is already upper case, so the case-sensitive StartsWith tests still
        ' match lower-case input.
        If StrComp(Section2, "PM", CompareMethod.Text) = 0 Or Section.StartsWith("CHS") Or Section.StartsWith("Ø") Or Section.StartsWith("GB-SSP") Then
            nStart = 2
            If Section.StartsWith("CHS") Then nStart = 3
            If Section.StartsWith("GB-SSP") Then nStart = 6
            If Section.StartsWith("Ø") Then nStart = 1
            Section2 = GetTextToChar(Section.ToUpper, nStart, nStop, "X", True)
            Try
                x = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            ' Skips the diameter text and its separator: for PM273X9.3 a diameter of 273 moves
            ' nStart from 2 to 6, the first character of the thickness.
            nStart = nStart + Section2.Length + 1
            Section2 = GetTextToChar(Section, nStart, nStop, Newline, True)
            Try
                y = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            ' A thickness above half the diameter cannot describe a hollow section and is
            ' rejected: 100X60 fails because 60 exceeds 50, while 273X9.3 passes.
            If y > x / 2 Then GoTo PipeFormattted
            ' Unit system 1 of the design section divides both values by 25.4 (millimetres to
            ' inches).
            If P3.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                x = x / 25.4
                y = y / 25.4
            Else
                ' Other unit systems divide by 10 and rescale by UnitConvert(1).Dx over the
                ' UnitConvert entry for the project's unit system, which is indexed one below the
                ' unit system number.
                x = x / 10 * UnitConvert(1).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
                y = y / 10 * UnitConvert(1).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
            End If
        ElseIf StrComp(Section2, "PP", CompareMethod.Text) = 0 Then
            ' PP designations are left unscaled for unit systems 0 and 1 and are otherwise
            ' rescaled by UnitConvert(0).Dx over the project unit system's entry.
            nStart = 2
            Section2 = GetTextToChar(Section, nStart, nStop, "X", True)
            Try
                x = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            nStart = nStart + Section2.Length + 1
            Section2 = GetTextToChar(Section, nStart, nStop, Newline, True)
            Try
                y = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            If y > x / 2 Then GoTo PipeFormattted
            If P3.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                x = x * UnitConvert(0).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
                y = y * UnitConvert(0).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
            End If
        Else
            ' Any other prefix is not a recognised pipe, so no properties are changed.
            GoTo PipeFormattted
        End If
        ' The concrete effect factor comes straight from the text box; CDbl raises an exception
        ' for non-numeric text, and this method has no handler around it.
        Dim conEEffect As Double = CDbl(TXT_ConcIeffect.Text)
        ' Without a valid second section the plain pipe properties are computed with the wall's
        ' own fill flag and the effect factor.
        If TestSucceded = False Then
            UpdateMyPipeProp(x, y, MyW1(nLST).FillWConcrete, conEEffect)
        Else
            ' With a core member the wall is forced to concrete-filled and SB1 is passed in place
            ' of the effect factor.
            MyW1(nLST).FillWConcrete = True
            UpdateMyPipePropWCoreBeam(x, y, MyW1(nLST).FillWConcrete, SB1)
        End If
        MyW1(nLST).Beam.Name = PipeDesignation
        n = P3.DesignSections(nDesignSection).MyInfo.UnitSystem
        ' Capacities are 0.9 and 0.6 times area times yield, scaled by the project conversion
        ' factors and rounded to one decimal: A = 10 and Fy = 50 with both factors 1 give Fmax 450
        ' and Fall 300.
        MyW1(nLST).Beam.Fmax = Math.Round(0.9 * MyW1(nLST).Beam.A * MyW1(nLST).Beam.Fy * P3.GeneralInfo.ConvAE * P3.GeneralInfo.ConvE, 1)
        MyW1(nLST).Beam.Fall = Math.Round(0.6 * MyW1(nLST).Beam.A * MyW1(nLST).Beam.Fy * P3.GeneralInfo.ConvAE * P3.GeneralInfo.ConvE, 1)
        UpdateSoldierPileForm(MyW1(nLST).Beam)
' Reached by every failed parse as well as by normal completion, so the designation text is stored
' even when no properties changed.
PipeFormattted:
        MyW1(nLST).Beam.Section = PipeDesignation
    End Sub
    ''' <summary>
    ''' Overload used for the second section of a spliced or cored pipe. It reads diameter and
    ''' thickness the same way, without the GB-SSP prefix or bracket removal, and records the
    ''' designation on the passed SteelBeam.
    ''' </summary>
    Private Sub PipeSectionEnter(PipeDesignation As String, FillConcB As Boolean, ByRef SB As SteelBeam)
        Dim con3 As String
        Dim Section As String
        Dim Section2 As String
        Dim x, y As Double
        Dim nStart, nStop As Integer
        Dim Newline As String = vbNewLine
        Section = PipeDesignation.ToUpper
        Section = Section.TrimEnd(" ") & vbNewLine
        nStop = Section.Length
        ' Test for pile splice
        Section2 = Section(0) & Section(1)
        ' Extract outer diameter and thicness

        Dim ConcStr As String
        Dim TestSucceded As Boolean = False
        Dim n As Integer = -1
        n = Section.IndexOf("+")
        If n > 0 And n < nStop - 4 Then
            ConcStr = Section.Substring(n + 1, nStop - 1 - n - 1)
            Try
                con3 = Section(n + 1) + Section(n + 2)
                TestSucceded = True
            Catch ex As Exception
                TestSucceded = False
            End Try
            If StrComp(con3, "PM", CompareMethod.Text) = 0 Or StrComp(con3, "PP", CompareMethod.Text) = 0 Then


            Else

            End If
        End If

        ' End Test for pile splice
        If StrComp(Section2, "PM", CompareMethod.Text) = 0 Or Section.StartsWith("CHS") Or Section.StartsWith("Ø") Then
            nStart = 2
            If Section.StartsWith("CHS") Then nStart = 3
            If Section.StartsWith("Ø") Then nStart = 1
            Section2 = GetTextToChar(Section, nStart, nStop, "X", True)
            Try
                x = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            nStart = nStart + Section2.Length + 1
            Section2 = GetTextToChar(Section, nStart, nStop, Newline, True)
            Try
                y = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            If y > x / 2 Then GoTo PipeFormattted
            If P3.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                x = x / 25.4
                y = y / 25.4
            Else
                x = x / 10 * UnitConvert(1).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
                y = y / 10 * UnitConvert(1).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
            End If
        ElseIf StrComp(Section2, "PP", CompareMethod.Text) = 0 Then
            nStart = 2
            Section2 = GetTextToChar(Section, nStart, nStop, "X", True)
            Try
                x = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            nStart = nStart + Section2.Length + 1
            Section2 = GetTextToChar(Section, nStart, nStop, Newline, True)
            Try
                y = CDbl(Section2)
            Catch
                GoTo PipeFormattted
            End Try
            If y > x / 2 Then GoTo PipeFormattted
            If P3.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                x = x * UnitConvert(0).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
                y = y * UnitConvert(0).Dx / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
            End If
        Else
            GoTo PipeFormattted
        End If
        ' The parsed diameter and thickness go to UpdateMyPipeProp with the form's fill checkbox
        ' and the current wall's ConcreteEffectI, and SB is then shown through
        ' UpdateSoldierPileForm.
        UpdateMyPipeProp(x, y, CHK_FillConc.Checked, MyW1(nLST).ConcreteEffectI)

        UpdateSoldierPileForm(SB)
PipeFormattted:
        ' As in the other overload, the designation is recorded even when parsing failed.
        SB.Section = PipeDesignation
    End Sub


    ''' <summary>
    ''' Only reads the selected index; the values are stored by the SelectedValueChanged handlers
    ''' below.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Dim Index As Integer
        Index = CBX_ConcMat.SelectedIndex
    End Sub

    Private Sub CBX_GFRP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GFRP.SelectedIndexChanged

        Dim Index As Integer
        Index = CBX_GFRP.SelectedIndex
    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged

        Dim Index As Integer
        Index = CBX_RebarMat.SelectedIndex
    End Sub

    Private Sub CBX_SteelMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelMat.SelectedIndexChanged
        Dim Index As Integer
        Index = CBX_SteelMat.SelectedIndex
    End Sub


    ''' <summary>
    ''' Index -1 means nothing is selected, and the wall is then left untouched. The wall is found
    ''' through LST.SelectedIndex read into a local nLST, not through the form field.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedValueChanged
        Dim Index As Integer = CBX_ConcMat.SelectedIndex
        If Index < 0 Then Exit Sub
        Dim nLST As Integer = LST.SelectedIndex
        ' Stores the concrete's g value rounded to three decimals as the wall's Econc, alongside
        ' the material index.
        MyW1(nLST).Econc = Math.Round(P3.Concrete(Index).g, 3)
        MyW1(nLST).ConcMatIndex = Index
    End Sub

    Private Sub CBX_GFRP_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_GFRP.SelectedValueChanged
        Dim Index As Integer
        Index = CBX_GFRP.SelectedIndex
        If Index < 0 Then Exit Sub
        Dim nLST As Integer = LST.SelectedIndex
        MyW1(nLST).GFRPmatIndex = Index
    End Sub

    ''' <summary>
    ''' The stored index is one below the list position: selecting entry 3 stores 2 and entry 0
    ''' stores -1. The edit button appears only from position 1 onward.
    ''' </summary>
    Private Sub CBX_UnreinforcedConcMat_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_UnreinforcedPiles.SelectedValueChanged
        Dim Index As Integer
        Index = CBX_UnreinforcedPiles.SelectedIndex
        If Index >= 0 Then
            Dim nLST As Integer = LST.SelectedIndex
            MyW1(nLST).UnreinforcedConcMatIndex = Index - 1
        End If
        If Index > 0 Then
            BTN_CONC_UnreinforcedEdit.Visible = True
        Else
            BTN_CONC_UnreinforcedEdit.Visible = False
        End If

    End Sub

    Private Sub CBX_RebarMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedValueChanged
        Dim Index As Integer
        Index = CBX_RebarMat.SelectedIndex
        If Index < 0 Then Exit Sub
        Dim nLST As Integer = LST.SelectedIndex
        MyW1(nLST).ConcSteelIndex = Index
    End Sub
    Private Sub CBX_SteelMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_SteelMat.SelectedValueChanged

        Dim Index As Integer
        Index = CBX_SteelMat.SelectedIndex
        If Index < 0 Then Exit Sub
        Dim nLST As Integer = LST.SelectedIndex
        ' Copies the steel material's E into Esteel together with the index.
        MyW1(nLST).Esteel = P3.Steel(Index).E
        MyW1(nLST).SteelMatIndex = Index
    End Sub

    Private Sub CBX_Timber_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_Timber.SelectedValueChanged
        Dim Index As Integer
        Dim index2 As Integer
        Dim nLst As Integer
        Index = CBX_Timber.SelectedIndex
        If Index < 0 Then Exit Sub
        nLst = LST.SelectedIndex


        index2 = MyW1(nLst).LagIndex_Timber
        ' The timber material is written to the project's lagging section that the wall points to
        ' through LagIndex_Timber, so any other wall with the same LagIndex_Timber sees the change
        ' too.
        P3.TimberLaggingSections(index2).TimberMat_Index = Index
    End Sub
    Private Sub CBX_TimberMAT_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_TimberMAT.SelectedValueChanged
        Dim Index As Integer
        Index = CBX_TimberMAT.SelectedIndex
        If Index < 0 Then Exit Sub
        Dim nLST As Integer = LST.SelectedIndex
        MyW1(nLST).TimberMatIndex = Index

    End Sub

    Private Sub CHK_UseThread_Validating(sender As Object, e As CancelEventArgs) Handles CHK_ThreadPipeRed.Validating

    End Sub

    ''' <summary>
    ''' Loads the selected wall into the form and then repaints it. InitVals is True for the
    ''' duration of the refresh and is reset afterwards.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        nLST = LST.SelectedIndex

        InitVals = True
        Try
            ' A selection of -1 is mapped to wall 0, and any exception during the refresh is
            ' ignored.
            nLST = Math.Max(0, nLST)

            UpdateBoxSheets(MyW1(nLST))

            UpdateMyWallForm(MyW1(nLST), P3)
        Catch ex As Exception

        End Try

        Me.Invalidate()
        If InitVals Then InitVals = False
    End Sub

    ''' <summary>
    ''' Adds a wall after the last one, gives it the next section tag and copies all properties from
    ''' the previous last wall. With three walls the new one gets index 3, the name New wall 3 and
    ''' ID -1.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New.Click
        Try
            Dim m As Integer
            m = MyW1.GetUpperBound(0)
            m = m + 1
            ReDim Preserve MyW1(m)

            MyW1(m) = New Wall
            MyW1(m).Tag = P3.SetNextWallSectionTag

            CopyWallSection(MyW1(m - 1), MyW1(m), False, False, False)
            MyW1(m).Name = "New wall " & CStr(m)
            MyW1(m).ID = -1
            LST.Items.Add(MyW1(m).Name)
            ' Selecting the new item loads it into the form through LST_SelectedIndexChanged.
            LST.SelectedIndex = m

            ' InWindex grows in step with a -1 entry so that it stays index-aligned with MyW1 and
            ' LST.
            ReDim Preserve InWindex(m)
            InWindex(m) = -1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like adding a wall, except that the source is the selected wall and the name records
    ''' it: copying Wall A into index 3 gives New wall 3 (copied Wall A). Nothing happens without a
    ''' selection.
    ''' </summary>
    Private Sub BTNDuplicate_Click(sender As Object, e As EventArgs) Handles BTN_Duplicate.Click
        Try
            Dim m As Integer, nwall As Integer
            If LST.SelectedIndex < 0 Then Exit Sub
            m = MyW1.GetUpperBound(0)
            m = m + 1
            ReDim Preserve MyW1(m)
            MyW1(m) = New Wall
            MyW1(m).Tag = P3.SetNextWallSectionTag

            nwall = LST.SelectedIndex
            CopyWallSection(MyW1(nwall), MyW1(m), False, False, False)


            MyW1(m).Name = "New wall " & CStr(m) & " (copied " & MyW1(nwall).Name & ")"
            MyW1(m).ID = -1
            LST.Items.Add(MyW1(m).Name)
            LST.SelectedIndex = m

            ReDim Preserve InWindex(m)
            InWindex(m) = -1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletion is offered only while at least two walls exist (upper bound above 0), so the array
    ''' never becomes empty.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles RBTN_DEL.Click
        Try
            Dim m As Integer, msg As String, resp As Integer

            m = MyW1.GetUpperBound(0)

            If m > 0 Then
                msg = "This action will erase this wall section." & vbNewLine
                msg = msg & "Would you like to proceed?"
                resp = MsgBox(msg, MsgBoxStyle.YesNo, "Warning: Delete section?")
                If resp = vbYes Then
                    ' The same index is removed from MyW1, InWindex and LST so the three stay
                    ' aligned.
                    Delete_WallArray(MyW1, nLST)
                    Array_RemoveItem(InWindex, nLST)
                    LST.Items.RemoveAt(nLST)
                    ' Clamps the selection to the shortened list: deleting wall 2 of three leaves
                    ' two items, so nLST becomes 1.
                    nLST = Math.Min(nLST, LST.Items.Count - 1)
                    nLST = Math.Max(nLST, 0)
                    LST.SelectedIndex = nLST
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copy only remembers the source index; properties are read when Paste runs.
    ''' </summary>
    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles RBTN_Copy.Click
        CopyIndex1 = LST.SelectedIndex
    End Sub

    Private Sub BTN_Paste_Click(sender As Object, e As EventArgs) Handles RBTN_Paste.Click
        ' The stored index is clamped to the last item in case walls were deleted since Copy.
        CopyIndex1 = Math.Min(LST.Items.Count - 1, CopyIndex1)
        Dim msg As String, resp As Integer

        msg = "This action will replace wall properties for" & vbNewLine
        msg = msg & "Wall " & CStr(nLST) & ": " & MyW1(nLST).Name & " with properties from" & vbNewLine
        msg = msg & "From wall " & CStr(CopyIndex1) & ": " & MyW1(CopyIndex1).Name & ". " & vbNewLine
        msg = msg & "Would you like to proceed?"
        Try
            resp = MsgBox(msg, MsgBoxStyle.YesNo, "Warning: Section properties")
            If resp = vbYes Then
                CopyWallSection(MyW1(CopyIndex1), MyW1(nLST), False, False, False)
            End If
            ' After either answer the selection is reapplied and the form reloaded from
            ' MyW1(nLST).
            LST.SelectedIndex = nLST
            UpdateMyWallForm(MyW1(nLST), P3)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each flag drives controls after the Select: Enab the concrete material list, enabreb the
    ''' rebar list, Enab2 the steel group and steel material list, Enab3 the concrete-effect box,
    ''' NOConc the pile and steel section lists, SoldierP1 the unreinforced panel and timberEnab the
    ''' timber group. Wall types not listed leave every flag False.
    ''' </summary>
    Private Sub Enable_Materials(W As Wall)
        ' This routine enables/disables section selection and analysis depending on parameters
        Dim enab As Boolean, Enab1 As Boolean, Enab2 As Boolean, enabreb As Boolean, SoldierP1 As Boolean, timberEnab As Boolean
        Dim NOConc As Boolean = False
        Dim Enab3 As Boolean = False
        Dim steeltype As Integer = -1
        Select Case W.WallType
            Case 0 ' Steel set
                ' Timber pile classes skip the concrete and steel logic and only show the timber
                ' group.
                If W.WallTypeClassIndex = WALL_TYPE_TimberPiles Or W.WallTypeClassIndex = WALL_TYPE_SP_TIMBER_RECT Then
                    timberEnab = True
                Else
                    'Enable concrete material
                    If W.UseReinforcement Or W.UsePlainConcrete Then
                        Enab = True
                        Enab2 = False
                        enabreb = True
                        If W.UsePlainConcrete Then enabreb = False
                    Else
                        NOConc = True
                        'plus dp
                        If W.Beam.Type <> 1 Then
                            Enab = False
                            Enab2 = True
                            enabreb = False
                        Else
                            ' Beam type 1 filled with concrete is the only steel-set case that
                            ' enables the concrete-effect box.
                            If W.FillWConcrete Then
                                Enab = False
                                Enab2 = True
                                enabreb = False
                                Enab3 = True
                            Else
                                enabreb = False
                                Enab = False
                                Enab2 = True
                            End If
                        End If
                    End If
                End If
            Case 1 ' Jet grout set
                Enab = False
                Enab2 = True
                enabreb = False
            Case 8 ' DSM set
                Enab = False
                Enab2 = True
                enabreb = False
            Case 9 ' GCM set
                Enab = False
                Enab2 = True
                enabreb = False
            ' Types 2 and 3 differ only in that type 2 also shows the unreinforced concrete panel.
            ' Without reinforcement or plain concrete, both enable concrete and steel materials
            ' together with the concrete-effect box.
            Case 2 'TRD set
                SoldierP1 = True
                If W.UseReinforcement Or W.UsePlainConcrete Then
                    Enab = True
                    Enab2 = False
                    enabreb = True
                    If W.UsePlainConcrete Then enabreb = False
                Else
                    NOConc = True
                    enabreb = False
                    Enab = True
                    Enab2 = True
                    Enab3 = True
                End If
            Case 3 ' TR set
                If W.UseReinforcement Or W.UsePlainConcrete Then
                    enabreb = True
                    Enab = True
                    Enab2 = False
                    If W.UsePlainConcrete Then enabreb = False
                Else
                    NOConc = True
                    enabreb = False
                    Enab = True
                    Enab2 = True
                    Enab3 = True
                End If
            Case 4 ' DEEP WALL
                Enab = True
                enabreb = True
                Enab2 = False
            Case 5 ' Secant set
                NOConc = True
                Enab = True
                Enab2 = True
                enabreb = False
                Enab3 = True
            Case 6 ' SSP sheeting
                Enab = False
                Enab2 = False
                enabreb = False
            Case 7 ' SSP frame
                Enab = True
                enabreb = True
                Enab2 = False
            Case 10 ' Timber sheeting
                timberEnab = True
                ' Wall type class 48 switches the timber group off and enables the steel controls
                ' instead.
                If W.WallTypeClassIndex = 48 Then
                    timberEnab = False
                    steeltype = 0
                    Enab2 = True
                End If

        End Select
        Enab1 = Enab2
        CBX_SoldierPile1.Enabled = NOConc
        CBX_SteelSection.Enabled = NOConc

        GRB_Conc2.Enabled = True
        PAN_CONC_UNREINFORCED.Visible = SoldierP1
        GRB_Steel2.Enabled = Enab2
        CBX_ConcMat.Enabled = Enab
        CBX_RebarMat.Enabled = enabreb
        CBX_SteelMat.Enabled = Enab2
        TXT_ConcIeffect.Enabled = Enab3

        GRB_TimberMat.Visible = timberEnab
        ' The concrete group is shown whenever concrete or rebar selection applies; the
        ' plain-concrete panel appears only when rebar is off and the wall uses plain concrete.
        If Enab Or enabreb Then
            GRB_Conc2.Visible = True
        Else
            GRB_Conc2.Visible = False
        End If

        GRB_Steel2.Visible = Enab2

        PAN_PLAINCONCRETEMODE.Visible = False
        If Not enabreb Then PAN_PLAINCONCRETEMODE.Visible = W.UsePlainConcrete
    End Sub

    ''' <summary>
    ''' Skips classes that do not use a steel beam; otherwise refreshes the controls for the wall's
    ''' current beam type.
    ''' </summary>
    Private Sub UpdateSteelBeamOptionsAndSectionsFromWallClass(ByRef MyW As Wall, ByRef WallClassNew As Integer)
        If Not WallTypeClasses(WallClassNew).UsesSteelBeam Then Exit Sub
        UpdateSteelBeamOptionsAndSections(MyW, MyW.Beam.Type)
    End Sub
    ''' <summary>
    ''' Type 1 hides the flange, k, Cw and rT inputs and lists pipe sizes; types 0, 2 and 3 show
    ''' them and fill the list from the database by the class's beam type. Other types change no
    ''' controls.
    ''' </summary>
    Private Sub UpdateSteelBeamOptionsAndSections(ByRef MyW As Wall, ByRef TYP As Integer)

        Select Case TYP
            Case 1 'DP

                TXT_tfSP.Enabled = False
                TXT_Bfsp.Enabled = False
                TXT_kSP.Enabled = False
                GroupBox15.Enabled = True
                LabelTw.Text = "tP"
                TXT_Bfsp.Visible = False
                D_bf.Visible = False
                LAB_D2.Visible = False
                TXT_tfSP.Visible = False
                TXT_tfLab.Visible = False
                LAB_D4.Visible = False

                TXT_kSP.Visible = False
                Label30.Visible = False
                LAB_D7.Visible = False
                TXT_CwSP.Visible = False
                LAB_Cw.Visible = False
                D_Cw.Visible = False
                TXT_rTSP.Visible = False
                LAB_D8.Visible = False
                D_rt.Visible = False


                EnableChannelItems(False)

                ' The lists are rebuilt only when the wall's class differs from InitWallTypeClass,
                ' the class they were last filled for, so switching between walls of the same
                ' class keeps them.
                If MyW.WallTypeClassIndex <> InitWallTypeClass Then
                    CBX_SoldierPile1.Items.Clear()
                    CBX_SteelSection.Items.Clear()
                    InitWallTypeClass = MyW.WallTypeClassIndex
                    UpdatePipeListFromDB(vbTab, CBX_SoldierPile1, P3.DesignSections(nDesignSection).SizeStandard)
                End If

                LAB_Pipe.Visible = True
            Case 0, 2, 3 ' SP, TRD
                TXT_tfSP.Enabled = True
                TXT_Bfsp.Enabled = True
                TXT_kSP.Enabled = True
                GroupBox15.Enabled = False
                LabelTw.Text = "tW"
                EnableChannelItems(True)
                TXT_Bfsp.Visible = True
                D_bf.Visible = True
                LAB_D2.Visible = True
                TXT_tfSP.Visible = True
                TXT_tfLab.Visible = True
                LAB_D4.Visible = True
                TXT_kSP.Visible = True
                Label30.Visible = True
                LAB_D7.Visible = True
                TXT_CwSP.Visible = True
                LAB_Cw.Visible = True
                D_Cw.Visible = True
                TXT_rTSP.Visible = True
                LAB_D8.Visible = True
                D_rt.Visible = True
                LAB_Pipe.Visible = False
                If MyW.WallTypeClassIndex <> InitWallTypeClass Then
                    CBX_SoldierPile1.Items.Clear()
                    CBX_SteelSection.Items.Clear()
                    InitWallTypeClass = MyW.WallTypeClassIndex
                    ' H-pile and wide-flange classes also toggle the double-channel inputs from
                    ' UseDoubleChannel; HSS classes use the HSS list and all others the general
                    ' beam list.
                    Select Case WallTypeClasses(MyW.WallTypeClassIndex).SteelBeamType
                        Case BEAM_TYPE.H_PILE, BEAM_TYPE.WF
                            UpdateBeamListFromDataBase(CBX_SoldierPile1, P3.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, True, False, ReadCanadianSteelMemberDatabase)
                            If MyW.UseDoubleChannel Then
                                EnableDoubleChannelItems(True)
                            Else
                                EnableDoubleChannelItems(False)
                                EnableChannelItems(True)
                            End If

                        Case BEAM_TYPE.HSS
                            UpdateHSSsecitonListFromDB(CBX_SoldierPile1, P3.GeneralInfo.UnitSystem, P3.DesignSections(nDesignSection).SizeStandard)
                        Case Else
                            UpdateBeamListFromDataBase(CBX_SoldierPile1, P3.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, False, ReadCanadianSteelMemberDatabase)
                    End Select
                End If
        End Select

        ' Whenever CBX_SteelSection is empty, for instance after both lists were cleared for a new
        ' class, it is refilled with the text of every CBX_SoldierPile1 item.
        If CBX_SteelSection.Items.Count = 0 Then
            For x As Integer = 0 To CBX_SoldierPile1.Items.Count - 1
                CBX_SteelSection.Items.Add(CBX_SoldierPile1.Items(x).ToString)
            Next
        End If
    End Sub


End Class
End Namespace
