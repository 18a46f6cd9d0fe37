' Code behind a wall-section editor form: the list LST picks one Wall in the MyW1 array, and the
' combo-box handlers write the chosen material indices into that selected wall. The New,
' Duplicate, Delete, Copy and Paste buttons keep MyW1, InWindex and the LST items aligned index by
' index. Enable_Materials and UpdateSteelBeamOptionsAndSections show or enable the material and
' section controls according to the wall type and the beam type, and PipeSectionEnter parses a
' pipe designation into a diameter and a thickness. Paint, invalidate, resize, move, load and
' focus events all redraw the selected wall's plan view into PIC_DRAW through DrawWallSectionTemp.
Imports Clipper2Lib
Imports RenveVoLinkCsharp
Imports RenveVoLinkCsharp.Report_Module
Imports Elegant.Ui
Imports Elegant.Ui.Form
Imports Elegant.Ui.ThemeData
Imports MathNet.Numerics
Imports MathNet.Numerics.Integration
Imports Networker.Services.UserService
Imports netDxf.Entities
Imports System.ComponentModel
Imports Networker
Imports Networker.MyRestCalls
Imports System.Net.Http

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

#Region "Parameters for filling data"

    ''' <summary>
    ''' Parses a pipe designation of the form prefix, diameter, "X", thickness, and converts both
    ''' numbers to project units. It then pushes them into the pipe properties and the soldier pile
    ''' form. Any parse failure, or a thickness that is too large, jumps to SetSection, so
    ''' SB.Section is set to the designation on every path.
    ''' </summary>
    Private Sub PipeSectionEnter(ByVal PipeDesignation As String, ByVal FillConcB As Boolean, ByRef SB As MOD_SteelBeams.SteelBeam)

        Dim sBtype As String ' pipe type
        Dim PipeName As String
        Dim b1 As Double
        Dim d As Double
        Dim i As Integer
        Dim MyLength As Integer
        Dim tgrd As String

        ' tgrd is a carriage return plus line feed. It is the terminator used when reading the
        ' thickness, which is the last field.
        tgrd = Chr(13) & Chr(10)
        PipeName = PipeDesignation.ToUpper
        ' Appending CRLF gives the thickness read a terminator. It also makes the string at least
        ' two characters long, so the two-character prefix read below cannot go out of range. An
        ' empty designation becomes just CRLF, matches no prefix and only sets SB.Section.
        PipeName = PipeName.TrimEnd(CChar(" ")) & Chr(13) & Chr(10)
        MyLength = PipeName.Length
        sBtype = PipeName(0) & PipeName(1)
        Dim Gpart As String
        Dim GroutType As String

        Dim IsGrout As Boolean = False
        Dim mid1 As Integer = -1
        mid1 = PipeName.IndexOf("+")
        If mid1 > 0 And mid1 < MyLength - 4 Then
            ' This is a steel beam designation but
            '   it could have grouting capabilities
            Gpart = PipeName.Substring(mid1 + 1, MyLength - mid1 - 1)

            Try
                GroutType = PipeName(mid1 + 1) & PipeName(mid1 + 2)
                IsGrout = True
            Catch ex As Exception
                IsGrout = False
            End Try

            If StrComp(GroutType, "PM", CompareMethod.Text) = 0 Or StrComp(GroutType, "PP", CompareMethod.Text) = 0 Then
                'Is grout

            Else

            End If

        End If


        ' "PM", "CHS" and "Ø" designations share one parser and differ only in where the diameter
        ' starts. The text is already uppercase, so the case-insensitive compare and the
        ' StartsWith tests see the same letters the user typed.
        If StrComp(sBtype, "PM", CompareMethod.Text) = 0 Or PipeName.StartsWith("CHS") Or PipeName.StartsWith("Ø") Then

            i = 2
            If PipeName.StartsWith("CHS") Then i = 3
            If PipeName.StartsWith("Ø") Then i = 1
            ' Reads the diameter text from position i up to the "X" separator. A non-numeric
            ' result jumps straight to SetSection.
            sBtype = GetTextToChar(PipeName, i, MyLength, "X", True)

            ' INITIALIZE THE PIPE VARIABLES 

            Try
                d = CDbl(sBtype)
            Catch
                GoTo SetSection
            End Try

            ' Moves i past the diameter text and the single separator. For "CHS219.1X8" with i = 3
            ' and "219.1" returned, i becomes 9, the index just after the X.
            i = i + sBtype.Length + 1

            sBtype = GetTextToChar(PipeName, i, MyLength, tgrd, True)
            Try
                b1 = CDbl(sBtype)
            Catch
                GoTo SetSection
            End Try

            ' A wall thickness above half the diameter cannot form a hollow pipe. Such input keeps
            ' only the name.
            If b1 > d / 2 Then
                GoTo SetSection
            End If
            ' In unit system 1 the millimetre values are divided by 25.4, so 219.1 becomes about
            ' 8.626. Other systems divide by 10 and then scale by the ratio of UnitConvert entry 1
            ' to the entry for the project's general unit system. Note that the test reads the
            ' design section's unit system while the ratio uses GeneralInfo.UnitSystem.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                d = d / 25.4
                b1 = b1 / 25.4
            Else
                d = d / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                b1 = b1 / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If

        ElseIf StrComp(sBtype, "PP", CompareMethod.Text) = 0 Then

            ' "PP" designations always start the diameter at index 2 and use the same
            ' X-then-terminator layout and the same checks as above.
            i = 2
            sBtype = GetTextToChar(PipeName, i, MyLength, "X", True)
            Try
                d = CDbl(sBtype)
            Catch
                GoTo SetSection
            End Try

            i = i + sBtype.Length + 1

            sBtype = GetTextToChar(PipeName, i, MyLength, tgrd, True)
            Try
                b1 = CDbl(sBtype)
            Catch
                GoTo SetSection
            End Try
            If b1 > d / 2 Then
                GoTo SetSection
            End If
            ' PP values are rescaled only when the design section's unit system is above 1, using
            ' the UnitConvert entry 0 ratio. Otherwise they are taken as entered.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                d = d * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                b1 = b1 * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            Else
            End If
        Else
            GoTo SetSection
        End If

        ' Reached only after both numbers have parsed. The fill flag comes from the CHK_FillConc
        ' checkbox and the concrete effect from the wall at nLST.
        UpdateMyPipeProp(d, b1, CHK_FillConc.Checked, MyW1(nLST).ConcreteEffectI)
        UpdateSoldierPileForm(SB)

' Both the success path and every failure path end here, so the beam always records the
' designation exactly as passed in, not the uppercased copy.
SetSection:
        SB.Section = PipeDesignation

    End Sub
#End Region

    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Dim MyMat As Integer

        MyMat = CBX_ConcMat.SelectedIndex
    End Sub

    Private Sub CBX_GFRP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GFRP.SelectedIndexChanged
        Dim MyMat As Integer

        MyMat = CBX_GFRP.SelectedIndex
    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        Dim MyMat As Integer

        MyMat = CBX_RebarMat.SelectedIndex
    End Sub

    Private Sub CBX_SteelMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelMat.SelectedIndexChanged
        Dim MyMat As Integer

        MyMat = CBX_SteelMat.SelectedIndex

    End Sub

    ''' <summary>
    ''' A negative index means nothing is selected. Otherwise the wall stores both the material
    ''' index and that material's g value rounded to three decimals in Econc.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_ConcMat.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        MyW1(n).Econc = Math.Round(Project3D.Concrete(MyMat).g, 3)
        MyW1(n).ConcMatIndex = MyMat

    End Sub

    Private Sub CBX_GFRP_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_GFRP.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_GFRP.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        MyW1(n).GFRPmatIndex = MyMat

    End Sub
    ''' <summary>
    ''' The stored index is one less than the list index, so the first entry maps to -1. Choosing
    ''' entry 3, for example, stores 2 and shows the edit button, while entry 0 stores -1 and hides
    ''' the button.
    ''' </summary>
    Private Sub CBX_UnreinforcedConcMat_SelectedVALUEChanged(sender As Object, e As EventArgs) Handles CBX_UnreinforcedPiles.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_UnreinforcedPiles.SelectedIndex
        If MyMat >= 0 Then
            n = LST.SelectedIndex
            MyW1(n).UnreinforcedConcMatIndex = MyMat - 1
        End If

        If MyMat > 0 Then
            BTN_CONC_UnreinforcedEdit.Visible = True
        Else
            BTN_CONC_UnreinforcedEdit.Visible = False
        End If

    End Sub
    Private Sub CBX_RebarMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_RebarMat.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        MyW1(n).ConcSteelIndex = MyMat

    End Sub

    ''' <summary>
    ''' Copies the selected steel's E into the wall together with the index, so Esteel follows the
    ''' material choice.
    ''' </summary>
    Private Sub CBX_SteelMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_SteelMat.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_SteelMat.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        MyW1(n).Esteel = Project3D.Steel(MyMat).E
        MyW1(n).SteelMatIndex = MyMat


    End Sub

    ''' <summary>
    ''' The timber choice is written to the project-wide lagging section that the wall points to
    ''' through LagIndex_Timber, not to the wall itself. Any wall sharing that lag index sees the
    ''' change.
    ''' </summary>
    Private Sub CBX_Timber_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_Timber.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer
        Dim Lagindex As Integer

        MyMat = CBX_Timber.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        Lagindex = MyW1(n).LagIndex_Timber
        Project3D.TimberLaggingSections(Lagindex).TimberMat_Index = MyMat

    End Sub
    Private Sub CBX_TimberMAT_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_TimberMAT.SelectedValueChanged
        Dim MyMat As Integer
        Dim n As Integer

        MyMat = CBX_TimberMAT.SelectedIndex
        If MyMat < 0 Then Exit Sub

        n = LST.SelectedIndex
        MyW1(n).TimberMatIndex = MyMat

    End Sub

    Private Sub CHK_UseThread_Validating(sender As Object, e As CancelEventArgs) Handles CHK_ThreadPipeRed.Validating
    End Sub
    ''' <summary>
    ''' nLST keeps the raw selection and is clamped to 0 when nothing is selected. InitVals is True
    ''' while the selected wall is loaded into the controls and is cleared afterwards. Load errors
    ''' are swallowed so the redraw from Invalidate still runs.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        nLST = LST.SelectedIndex
        InitVals = True
        Try
            nLST = Math.Max(0, nLST)
            UpdateBoxSheets(MyW1(nLST))
            UpdateMyWallForm(MyW1(nLST), Project3D)
        Catch ex As Exception

        End Try
        Invalidate()
        If InitVals Then InitVals = False
    End Sub
    ''' <summary>
    ''' Appends a wall copied from the last entry and gives it a fresh tag, the name "New wall n"
    ''' and ID -1. With three walls, for example, the upper bound 2 becomes n = 3 and the name is
    ''' "New wall 3". MyW1 is grown and the list item added before SelectedIndex is set, because the
    ''' selection handler immediately reads MyW1(n).
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New.Click

        Try
            Dim n As Integer = MyW1.GetUpperBound(0)
            n += 1

            ReDim Preserve MyW1(n)
            MyW1(n) = New Wall

            MyW1(n).Tag = Project3D.SetNextWallSectionTag
            CopyWallSection(MyW1(n - 1), MyW1(n), False, False, False)
            MyW1(n).Name = "New wall " & n
            MyW1(n).ID = -1

            LST.Items.Add(MyW1(n).Name)
            LST.SelectedIndex = n

            ' Keeps InWindex the same length as MyW1. -1 marks an entry with no counterpart there.
            ReDim Preserve InWindex(n)
            InWindex(n) = -1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Like New, but copies the currently selected wall instead of the last one and names the
    ''' source in the new name.
    ''' </summary>
    Private Sub BTNDuplicate_Click(sender As Object, e As EventArgs) Handles BTN_Duplicate.Click
        Dim n As Integer
        Dim i As Integer

        Try
            n = MyW1.GetUpperBound(0)
            n += 1

            ReDim Preserve MyW1(n)
            MyW1(n) = New Wall

            MyW1(n).Tag = Project3D.SetNextWallSectionTag
            i = LST.SelectedIndex
            CopyWallSection(MyW1(i), MyW1(n), False, False, False)
            MyW1(n).Name = "New wall " & n & " (copied " & MyW1(i).Name & ")"
            MyW1(n).ID = -1

            LST.Items.Add(MyW1(n).Name)
            LST.SelectedIndex = n

            ReDim Preserve InWindex(n)
            InWindex(n) = -1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletion is offered only when the upper bound is above 0, so the last remaining wall can
    ''' never be removed.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles RBTN_DEL.Click
        Dim n As Integer
        Dim Mystr As String
        Dim dr As Integer

        Try
            n = MyW1.GetUpperBound(0)

            If n > 0 Then


                Mystr = "This action will erase this wall section." & Chr(13) & Chr(10)
                Mystr = Mystr & "Would you like to proceed?"
                dr = MsgBox(Mystr, MsgBoxStyle.YesNo, "Warning: Delete section?")

                If dr = vbYes Then

                    ' The wall array, InWindex and the list items are all removed at nLST, which
                    ' keeps the three parallel.
                    Delete_WallArray(MyW1, nLST)

                    Array_RemoveItem(InWindex, nLST)

                    LST.Items.RemoveAt(nLST)

                    ' Pulls the selection back into range. Deleting entry 2 of three leaves two
                    ' items, so nLST becomes Min(2, 1) = 1.
                    nLST = Math.Min(nLST, LST.Items.Count - 1)
                    nLST = Math.Max(nLST, 0)
                    LST.SelectedIndex = nLST

                Else

                End If

            Else

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only the index is remembered. Paste reads that wall's properties at paste time, so edits
    ''' made in between are included.
    ''' </summary>
    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles RBTN_Copy.Click
        CopyIndex1 = LST.SelectedIndex
    End Sub

    Private Sub BTN_Paste_Click(sender As Object, e As EventArgs) Handles RBTN_Paste.Click
        Dim mystr As String
        Dim Dr As Integer


        ' Clamps the source index in case walls were deleted after Copy.
        CopyIndex1 = Math.Min(LST.Items.Count - 1, CopyIndex1)

        mystr = "This action will replace wall properties for" & Chr(13) & Chr(10)
        mystr = mystr & "Wall " & nLST & ": " & MyW1(nLST).Name & " with properties from" & Chr(13) & Chr(10)
        mystr = mystr & "From wall " & CopyIndex1 & ": " & MyW1(CopyIndex1).Name & ". " & Chr(13) & Chr(10)
        mystr = mystr & "Would you like to proceed?"

        Try

            Dr = MsgBox(mystr, MsgBoxStyle.YesNo, "Warning: Section properties")
            If Dr = vbYes Then
                CopyWallSection(MyW1(CopyIndex1), MyW1(nLST), False, False, False)
            End If
            ' The selection and the form are refreshed whether or not the user confirmed.
            LST.SelectedIndex = nLST

            UpdateMyWallForm(MyW1(nLST), Project3D)

        Catch ex As Exception

        End Try


    End Sub


#Region "ENABLE MATERIALS"

    ''' <summary>
    ''' Works out which material and section controls apply to a wall, then applies them all in one
    ''' place at the end. Flags not set by a case keep their default False, so unknown wall types
    ''' disable or hide every material selector.
    ''' </summary>
    Private Sub Enable_Materials(ByVal W As Wall)
        Dim EnableSteel As Boolean
        Dim EnableConc As Boolean
        Dim EnableRebar As Boolean
        Dim EnableUnreinforcedConc As Boolean
        Dim EnableTimber As Boolean
        Dim EnableSections As Boolean
        Dim EnableIeff As Boolean

        EnableSections = False
        EnableIeff = False

        Select Case W.WallType


            Case 0
                ' A timber-pile class enables only the timber material, whatever its reinforcement
                ' settings are.
                If W.WallTypeClassIndex = WALL_TYPE_TimberPiles Then

                    EnableTimber = True

                Else

                    ' Reinforced or plain-concrete walls use concrete, with rebar enabled only for
                    ' reinforced walls. Otherwise a steel section is used, and the
                    ' effective-inertia box is enabled only for a pipe beam (Type 1) filled with
                    ' concrete.
                    If W.UseReinforcement = True Or W.UsePlainConcrete = True Then
                        EnableConc = True
                        EnableSteel = False
                        EnableRebar = True
                        If W.UsePlainConcrete = True Then
                            EnableRebar = False
                        End If

                    Else
                        EnableSections = True
                        If W.Beam.Type <> 1 Then
                            EnableConc = False
                            EnableSteel = True
                            EnableRebar = False
                        Else
                            If W.FillWConcrete = True Then
                                EnableConc = False
                                EnableSteel = True
                                EnableRebar = False
                                EnableIeff = True
                            Else
                                EnableRebar = False
                                EnableConc = False
                                EnableSteel = True
                            End If

                        End If

                    End If
                End If

            Case 1
                EnableConc = False
                EnableSteel = True
                EnableRebar = False

            Case 2

                ' Type 2 always shows the unreinforced-concrete panel. Without reinforcement it
                ' enables the sections together with both the steel and concrete materials.
                EnableUnreinforcedConc = True
                If W.UseReinforcement = True Or W.UsePlainConcrete = True Then
                    EnableConc = True
                    EnableSteel = False
                    EnableRebar = True
                    If W.UsePlainConcrete = True Then
                        EnableRebar = False
                    End If

                Else
                    EnableSections = True
                    EnableRebar = False
                    EnableConc = True
                    EnableSteel = True
                    EnableIeff = True

                End If

            Case 3 'concrete wall
                If W.UseReinforcement = True Or W.UsePlainConcrete = True Then
                    EnableRebar = True
                    EnableConc = True
                    EnableSteel = False
                    If W.UsePlainConcrete = True Then
                        EnableRebar = False
                    End If

                Else
                    EnableSections = True
                    EnableRebar = False
                    EnableConc = True
                    EnableSteel = True
                    EnableIeff = True

                End If

            Case 4
                EnableConc = True
                EnableRebar = True
                EnableSteel = False

            Case 5
                EnableSections = True
                EnableConc = True
                EnableSteel = True
                EnableRebar = False
                EnableIeff = True

            Case 6
                EnableConc = False
                EnableSteel = False
                EnableRebar = False

            Case 7
                EnableConc = True
                EnableRebar = True
                EnableSteel = False
            Case 8
                EnableConc = False
                EnableSteel = True
                EnableRebar = False
            Case 9
                EnableConc = False
                EnableSteel = True
                EnableRebar = False

            Case 10
                EnableTimber = True

            Case Else

        End Select

        CBX_SoldierPile1.Enabled = EnableSections
        CBX_SteelSection.Enabled = EnableSections
        ' The concrete group stays enabled. Its visibility alone, set below, decides whether it is
        ' shown.
        GRB_Conc2.Enabled = True

        PAN_CONC_UNREINFORCED.Visible = EnableUnreinforcedConc
        GRB_Steel2.Enabled = EnableSteel

        CBX_ConcMat.Enabled = EnableConc
        CBX_RebarMat.Enabled = EnableRebar
        CBX_SteelMat.Enabled = EnableSteel

        TXT_ConcIeffect.Enabled = EnableIeff
        GRB_TimberMat.Visible = EnableTimber


        ' The concrete group is shown when either concrete or rebar applies, because it holds both
        ' selectors.
        If EnableConc Or EnableRebar Then
            GRB_Conc2.Visible = True

        Else
            GRB_Conc2.Visible = False

        End If
        GRB_Steel2.Visible = EnableSteel


    End Sub

#End Region

    ''' <summary>
    ''' Refreshes the steel-beam controls only when the new wall class uses a steel beam, passing
    ''' the wall's current beam type.
    ''' </summary>
    Private Sub UpdateSteelBeamOptionsAndSectionsFromWallClass(ByRef MyW As Wall, ByRef WallClassNew As Integer)
        If WallTypeClasses(WallClassNew).UsesSteelBeam = True Then
            UpdateSteelBeamOptionsAndSections(MyW, MyW.Beam.Type)
        End If
    End Sub

#Region "UPDATE STEEL BEAM OPTIONS AND SECTIONS"
    ''' <summary>
    ''' Switches the section-property fields between pipe mode and flanged-section mode. The section
    ''' lists are reloaded only when the wall's class differs from InitWallTypeClass, which acts as
    ''' a cache key for the loaded lists.
    ''' </summary>
    Private Sub UpdateSteelBeamOptionsAndSections(ByRef MyW As Wall, ByRef TYP As Integer)
        Dim Uc As Boolean
        Dim mystr As String
        Dim v As Object
        Dim i As Integer
        Dim j As Integer

        Select Case TYP

            ' Pipes have no flange width, flange thickness, k, Cw or rT, so those fields and their
            ' labels are disabled or hidden, and the web thickness label reads "tP".
            Case 1 ' PIPE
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

                Uc = False
                EnableChannelItems(Uc)

                If MyW.WallTypeClassIndex <> InitWallTypeClass Then
                    CBX_SoldierPile1.Items.Clear()
                    CBX_SteelSection.Items.Clear()
                    InitWallTypeClass = MyW.WallTypeClassIndex

                    mystr = vbTab ' No section designation
                    v = CBX_SoldierPile1
                    UpdatePipeListFromDB(mystr, v, Project3D.DesignSections(nDesignSection).SizeStandard)
                    CBX_SoldierPile1 = v
                End If

                LAB_Pipe.Visible = True
            Case 0, 2, 3

                TXT_tfSP.Enabled = True
                TXT_Bfsp.Enabled = True
                TXT_kSP.Enabled = True
                GroupBox15.Enabled = False
                LabelTw.Text = "tW"
                Uc = True

                EnableChannelItems(Uc)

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
                    i = WallTypeClasses(MyW.WallTypeClassIndex).SteelBeamType

                    ' The class's SteelBeamType picks the list source. Types 3 and 4 load the
                    ' channel list and set the double-channel controls from UseDoubleChannel, type
                    ' 5 loads HSS sections, and every other type loads the general beam list.
                    Select Case i
                        Case 3, 4
                            v = CBX_SoldierPile1
                            UpdateBeamListFromDataBase(v, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, True, False, ReadCanadianSteelMemberDatabase)
                            CBX_SoldierPile1 = v

                            If MyW.UseDoubleChannel = True Then
                                Uc = True
                                EnableDoubleChannelItems(Uc)
                            Else
                                Uc = False
                                EnableDoubleChannelItems(Uc)
                                Uc = True
                                EnableChannelItems(Uc)
                            End If

                        Case 5 ' HSS sections

                            UpdateHSSsecitonListFromDB(CBX_SoldierPile1, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).SizeStandard)

                        Case Else
                            v = CBX_SoldierPile1
                            UpdateBeamListFromDataBase(v, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, False, ReadCanadianSteelMemberDatabase)
                            CBX_SoldierPile1 = v

                    End Select

                End If

        End Select


        ' Appends each entry of CBX_SoldierPile1, as text, to CBX_SteelSection.
        j = CBX_SoldierPile1.Items.Count - 1
        For i = 0 To j
            CBX_SteelSection.Items.Add(CBX_SoldierPile1.Items(i).ToString)
        Next i

    End Sub
#End Region

    ''' <summary>
    ''' Draws the selected wall's plan view directly onto PIC_DRAW. The drawing is not kept, which
    ''' is why the paint, invalidate, resize and focus handlers all call this method again.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As Wall, ByRef MyWi As WallInstance)
        Dim MyGrafx As Graphics = PIC_DRAW.CreateGraphics()
        Dim graphs As GraphSetting
        Dim b As Double
        Dim c As Double
        Dim a As Double
        Dim Mypens As Pen = New Pen(Color.Black, 1.0)
        Dim MyP As ProjectInformation
        Dim MyFont As Font = New Font("Verdana", 7)
        Dim MyFont2 As Font = New Font("Verdana", 9)
        Dim MyFont3 As Font = New Font("Verdana", 11)


        Try

            MyP.UnitSystem = Project3D.GeneralInfo.UnitSystem

            ' The view window spans from -1.5 W to 2.5 W horizontally and ±1.25 S vertically.
            ' Sheet-type walls (types 1 and 9) widen the vertical range to fit the sheet's b
            ' dimension, converted by ConvDX.
            MyP.Left = -MyW.W * 1.5
            MyP.Right = MyW.W * 2.5
            MyP.Top = MyW.S * 1.25
            MyP.Bottom = -MyW.S * 1.25

            If MyW.WallType = 1 Then

                MyP.Top = Math.Max(MyP.Top, MyW.Sheet.b * 1.25 * Project3D.GeneralInfo.ConvDX)
                MyP.Bottom = Math.Min(MyP.Bottom, -MyW.Sheet.b * 1.25 * Project3D.GeneralInfo.ConvDX)

            End If

            If MyW.WallType = 9 Then

                MyP.Top = Math.Max(MyP.Top, MyW.MyBoxSheet.SheetEquivalent.b * 1.25 * Project3D.GeneralInfo.ConvDX)
                MyP.Bottom = Math.Min(MyP.Bottom, -MyW.MyBoxSheet.SheetEquivalent.b * 1.25 * Project3D.GeneralInfo.ConvDX)
            End If

            MyGrafx.Clear(PIC_DRAW.BackColor)
            ' ASSIGN DRAWING RATIO
            b = PIC_DRAW.Width / (MyP.Right - MyP.Left)
            c = PIC_DRAW.Height / (MyP.Top - MyP.Bottom)
            If c < b Then
                b = c
            End If

            Plan_Scales(graphs, 0, 0, b, PIC_DRAW.Width, PIC_DRAW.Height)

            ' SCREEN TO MERTIC CONVERTION FATOR
            a = b * Project3D.GeneralInfo.ConvDX


            ' Places the wall instance at X = 0 and Y = -10 S. The offset c centres the wall at
            ' -W/2, while type 4 shifts it by the full width instead.
            MyWi.X = 0.0#
            MyWi.Y = -10 * MyW.S
            c = -0.5 * MyW.W
            If MyW.WallType = 4 Then c = -MyW.W

            DrawTopViewDeepEX.DrawPlan_WallALL(MyGrafx, MyWi, MyW, graphs, b, a, 0, 0, PIC_DRAW.BackColor, MyP, 0.0, c, 0.0, 0.0, False, 0, 0, MyFont2, False, Nothing, False, Project3D)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Redraws the selected wall whenever the form or the picture box is invalidated, and does
    ''' nothing while the list is empty.
    ''' </summary>
    Private Sub MyForm_Invalidate(sender As Object, e As EventArgs) Handles Me.Invalidated, PIC_DRAW.Invalidated
        Dim n As Integer

        Try
            n = LST.SelectedIndex
            If n < 0 Then Exit Sub ' No items in the list

            DrawWallSectionTemp(MyW1(n), Winst)

        Catch ex As Exception
        End Try
    End Sub
    Private Sub MyForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim n As Integer

        Try
            n = LST.SelectedIndex
            If n < 0 Then Exit Sub ' No items in the list
            DrawWallSectionTemp(MyW1(n), Winst)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Load, Move and Resize all redraw, because the graphics drawn on the picture box are not
    ''' retained.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move, MyBase.Load
        Dim n As Integer

        Try

            n = LST.SelectedIndex
            If n < 0 Then Exit Sub ' No items in the list
            DrawWallSectionTemp(MyW1(n), Winst)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When the form is shown or regains focus, it invalidates, paints and refreshes so the plan
    ''' view appears at once.
    ''' </summary>
    Private Sub GetMyFocus(Sender As Object, e As EventArgs) Handles Me.Shown, Me.GotFocus
        Dim mye As PaintEventArgs

        Try

            Invalidate()
            InvokePaint(Me, mye)

        Catch ex As Exception
        End Try

        Refresh()
    End Sub
    Public Sub Me_Focused(sender As Object, e As EventArgs) Handles Me.Enter

        Try
            Invalidate()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The soldier-pile group is editable only when the box is checked and the wall is type 8, or
    ''' type 0, 2, 3 or 5 without reinforcement. Every other type leaves M False and disables the
    ''' group.
    ''' </summary>
    Private Sub CHK_ManualEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ManualEdit.CheckedChanged, CHK_ManualEdit.Click
        Dim i As Integer
        Dim M As Boolean = False
        Try

            i = LST.SelectedIndex
            Select Case MyW1(i).WallType

                Case 0
                    If MyW1(i).UseReinforcement = False Then
                        M = CHK_ManualEdit.Checked
                    End If
                Case 2
                    If MyW1(i).UseReinforcement = False Then
                        M = CHK_ManualEdit.Checked
                    End If

                Case 3
                    If MyW1(i).UseReinforcement = False Then
                        M = CHK_ManualEdit.Checked
                    End If

                Case 5
                    If MyW1(i).UseReinforcement = False Then
                        M = CHK_ManualEdit.Checked
                    End If

                Case 8
                    M = CHK_ManualEdit.Checked


            End Select

            GRB_SoldierPiles.Enabled = M

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
