' Handles renaming of stages and the commands of the general context menu on the main design view.
' A stage is renamed through a floating text box. When the box loses focus, the new name is
' written to the parent design section's stage list, to the right-wall staging when that is
' enabled, and to the tab caption. Each menu click handler reads a command id from the clicked
' item's Tag. It passes that id to Handle_ItemContextCommand together with the selection held in
' CurrentItemType and CurrentItemIndex, re-runs ExamineAllLinks, resets the selection to -1 and
' repaints. The selection therefore has to be set before a menu item is clicked, and the handler
' uses it up.
Option Explicit On
Imports DEEPEX2014.DEEPEX2014Copy
Imports DEEPEX2014.FormMainNew.clsPoint
Imports DEEPEX2014.FormMainNew.Splitter
Imports Elegant.Ui
Imports System.Drawing.Drawing2D
Imports Triangle
Imports Newtonsoft.Json
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.Routing
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports DEEPEX2014.ModMain
Imports Clipper2Lib
Imports System.Reflection.Emit
Imports System.Text.Encodings.Web
Imports Microsoft.Extensions

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Commits a stage rename when the edit box loses focus. Any exception, including the
    ''' deliberate one below, falls into the empty Catch, so every later step is skipped and nothing
    ''' is refreshed.
    ''' </summary>
    Private Sub MTXT_VAL1(sender As Object, e As EventArgs) Handles MTXT_VAL.LostFocus
        ' The box is hidden before any check, so it disappears even when the rename is rejected or
        ' fails.
        MTXT_VAL.Hide()
        MTXT_VAL.Visible = False
        Dim MyVAL As String
        Dim b As Integer
        Dim myPD As Integer

        With Project3D
            Try
                MyVAL = MTXT_VAL.Text
                ' The selected tab index doubles as the stage index in Stages and in Staging(1).S,
                ' so the tab order has to match the stage order.
                b = TBC_Stages.SelectedIndex
                If MyVAL <> "" Then
                    ' The rename is applied to the parent section that GetMyDSparent returns, not
                    ' directly to nSectionCur.
                    myPD = GetMyDSparent(.DesignSections, nSectionCur)
                    ' An unchanged name throws on purpose to leave early, which skips the link
                    ' check, the tree flag and the repaint.
                    If MyVAL = .DesignSections(myPD).Stages(b).Name Then
                        Throw New Exception
                    End If
                    .DesignSections(myPD).Stages(b).Name = MyVAL
                    ' With a right wall, Staging(1) carries its own copy of the stage names, and
                    ' it is kept in step here.
                    If .DesignSections(myPD).UseRightWall Then
                        .DesignSections(myPD).Staging(1).S(b).Name = MyVAL
                    End If
                    TBC_Stages.TabPages(b).Text = MyVAL
                    ' Stage names have changed, so the links of the parent section are examined
                    ' again.
                    ExamineAllLinks(myPD, .DesignSections)
                    ModMain.UpdateGenTreeNow = True
                    Me.ParentForm.Invalidate()
                End If
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' When the key value equals SEL_ITEM_RIGHTSURFACE, focus moves to the control. This raises
    ''' LostFocus on MTXT_VAL and so commits the rename through the handler above.
    ''' </summary>
    Private Sub MTXT_VAL1_KeyPressed(sender As Object, e As KeyEventArgs) Handles MTXT_VAL.KeyDown
        If e.KeyValue = SEL_ITEM_RIGHTSURFACE Then
            Me.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Nothing is done when the menu pops up; each menu item handler below does its own dispatch.
    ''' </summary>
    Public Sub Gen_Men_L(sender As Object, e As EventArgs) Handles GeneralActMenu.Popup

    End Sub
    ''' <summary>
    ''' Raised with GeneralActMenu as sender, so this reads back the command id that the click
    ''' handlers stored in its Tag. If the Tag cannot convert to an Integer, 0 is returned.
    ''' </summary>
    Public Function Gen_Men(sender As Object, e As EventArgs) As Object Handles GeneralActMenu.Disposed
        Dim MyComID As Integer
        Try
            MyComID = sender.Tag
        Catch ex As Exception

        End Try


        Return MyComID
    End Function
    ''' <summary>
    ''' Pattern shared by the menu handlers. The Tag is converted through ToString, and a failed
    ''' conversion leaves MyComID at 0, which is still dispatched. The last stage index is
    ''' Staging(0).S.Count - 1 of the parent section, while StageCur is taken from nSectionCur
    ''' itself.
    ''' </summary>
    Public Function Gen_Act_Click(sender As Object, e As EventArgs) As Integer Handles Gen_Act.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag.ToString
            Catch ex As Exception

            End Try
            ' Stores the id on the menu, where Gen_Men reads it when the menu is disposed.
            GeneralActMenu.Tag = MyComID
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            ' The selection is cleared to -1 so that a later command does not act again on the
            ' same item.
            CurrentItemType = -1
            CurrentItemIndex = -1
            ' The drawing is rebuilt before the parent form is invalidated, so the repaint shows
            ' the command's result.
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Same steps as Gen_Act_Click, except that the Tag is converted straight to Integer.
    ''' </summary>
    Public Function Gen_Deact_Click(sender As Object, e As EventArgs) As Integer Handles Gen_Deact.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            GeneralActMenu.Tag = MyComID
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function

    ''' <summary>
    ''' Same dispatch, but both tree flags are also raised so that the general tree and the full
    ''' tree are rebuilt after the edit.
    ''' </summary>
    Public Function Gen_Edit1_Click(sender As Object, e As EventArgs) As Integer Handles Gen_Edit1.Click
        Dim MyComID As Integer
        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            GeneralActMenu.Tag = MyComID
            CurrentGenMenuCommand = MyComID

            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            ModMain.UpdateGenTreeNow = True
            ModMain.UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Unlike the other handlers, this one does not call DrawRoutines123. The update here comes
    ''' from the tree flags and the parent invalidate.
    ''' </summary>
    Public Function Gen_FromAct_Click(sender As Object, e As EventArgs) As Integer Handles Gen_FromAct.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            GeneralActMenu.Tag = MyComID
            CurrentGenMenuCommand = MyComID

            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            ModMain.UpdateGenTreeNow = True
            ModMain.UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' GeneralActMenu.Tag is not set here, so Gen_Men returns whatever id an earlier handler
    ''' stored. The tree flags are raised after the redraw.
    ''' </summary>
    Public Function Gen_FromDeact_Click(sender As Object, e As EventArgs) As Integer Handles Gen_FromDeact.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            ModMain.UpdateGenTreeNow = True
            ModMain.UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Same dispatch as Gen_Act_Click without storing the id on the menu; the tree flags are left
    ''' untouched.
    ''' </summary>
    Public Function Gen_BeforeAct_Click(sender As Object, e As EventArgs) As Integer Handles Gen_BeforeAct.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Same dispatch and refresh as Gen_BeforeAct_Click, with only the command id coming from this
    ''' item's Tag.
    ''' </summary>
    Public Function Gen_BeforeDeact_Click(sender As Object, e As EventArgs) As Integer Handles Gen_BeforeDeact.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Same dispatch and refresh; any difference in behaviour comes only from the command id in the
    ''' Tag.
    ''' </summary>
    Public Function Gen_AllAct_Click(sender As Object, e As EventArgs) As Integer Handles Gen_AllAct.Click
        Dim MyComID As Integer

        With Project3D

            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Same dispatch and refresh as Gen_AllAct_Click, with the id taken from this item's Tag.
    ''' </summary>
    Public Function Gen_AllDeact_Click(sender As Object, e As EventArgs) As Integer Handles Gen_AllDeact.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function
    ''' <summary>
    ''' Deletion goes through the same command path. Because the selection is reset to -1
    ''' afterwards, no index is left pointing at the removed item.
    ''' </summary>
    Public Function MNUItem_Delete_Click(sender As Object, e As EventArgs) As Integer Handles MNUItem_Delete.Click
        Dim MyComID As Integer

        With Project3D
            Dim myDS = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                MyComID = sender.Tag
            Catch ex As Exception

            End Try
            CurrentGenMenuCommand = MyComID
            Handle_ItemContextCommand(CurrentItemType, CurrentItemIndex, MyComID, .DesignSections(nSectionCur).StageCur, .DesignSections(myDS).Staging(0).S.Count - 1, .DesignSections(myDS), SEL_j, Project3D)
            ExamineAllLinks(myDS, .DesignSections)
            CurrentItemType = -1
            CurrentItemIndex = -1
            DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
        Return MyComID
    End Function

    ''' <summary>
    ''' Lays out the controls from the current size. For example, with Height 600 the snap toolbar's
    ''' Top becomes 548, and with Width 800 the command box becomes 775 wide, placed 3 px below the
    ''' top of the status strip.
    ''' </summary>
    Public Sub FormMainNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TLB_Snap.Top = Me.Height - 52

        MTXT_Command.Top = StatusStrip1.Top + 3
        MTXT_Command.Width = Me.Width - 25

    End Sub
    ''' <summary>
    ''' Chooses the design section whose data drives the detection-path drawing, then delegates to
    ''' DrawDeepEX2D.UpdateDetectionPaths. GlobalXY and MyInfo always come from nDesignSection. Any
    ''' exception is swallowed, so nothing is drawn on failure.
    ''' </summary>
    Private Sub UpdateMyDetectionPaths(ByVal MyXo As Integer,
                                       ByVal MyYo As Integer,
                                       ByVal iST As Integer,
                                       ByRef g As Graphics,
                                       ByRef SCLload As Double,
                                       ByRef limYmin As Double,
                                       ByRef limYmax As Double,
                                       ByRef MyFont As Font,
                                       ByRef MyFontC As Font,
                                       ByRef SCLlineLoad As Double)


        Try
            With Project3D
                Dim myCurDS = nDesignSection
                myCurDS = GetMyDSparent(.DesignSections, myCurDS)
                ' A negative result from GetMyDSparent falls back to the section itself.
                If myCurDS < 0 Then myCurDS = nDesignSection
                ' A calculated section uses its own data. For example, if section 3 has parent 1,
                ' section 1 is used unless section 3 IsCalculated, in which case section 3 is
                ' used.
                If .DesignSections(nDesignSection).IsCalculated Then myCurDS = nDesignSection
                DrawDeepEX2D.UpdateDetectionPaths(.DesignSections(myCurDS),
                                                 nDesignSection,
                                                 .DesignSections(nDesignSection).GlobalXY,
                                                 MyXo, MyYo, iST, g, SCLload, limYmin, limYmax, MyFont, MyFontC, SCLlineLoad, .DesignSections(nDesignSection).MyInfo, SCLLOADx, Project3D)
            End With
        Catch ex As Exception
        End Try
    End Sub



End Class
End Namespace
