' Handles support struts in the 3D project: picking nodes under a pointer, deleting a strut, and
' the Strut3DD data class. DetectNodes3D rebuilds each node's selection flag from a hit test and
' reports whether any flag changed. Delete_Strut3D removes a strut by index, passes its Tag to the
' project so dependent splays and strut-to-strut items are cleaned up, then can regenerate steel
' connections and refresh the 3D model. Within Strut3DD, the per-stage IsActive array and the
' stage numbers held in StageProperties must be renumbered together whenever a construction stage
' is added, deleted or inserted.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MODperimeters
Imports System.Speech.Synthesis
Imports GMap.NET
Imports YieldPointLink.YLink


Imports DEEPEX2014.MOD_3D_Project


Imports Triangle

Namespace DEEPEX2014
    Partial Public Module MOD_Struts3D
#Region "Support3D_Functions"

        ''' <summary>
        ''' Returns the indices of every node whose DetectPath reports a hit at (MyX, MyY) and makes
        ''' those the only selected nodes. An empty list yields an empty result and leaves
        ''' ChangeHasOccured untouched.
        ''' </summary>
        Public Function DetectNodes3D(ByRef STR As List(Of NODE), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            Dim MyList As New List(Of Integer)
            If STR Is Nothing Then Return MyList

            Dim nMax As Integer = STR.Count - 1
            Dim i As Integer
            ' Snapshot of the previous selection, taken before all flags are cleared, so the final
            ' loop can tell whether the pick changed anything.
            Dim LastSel(nMax) As Boolean
            For i = 0 To nMax
                ' Nodes without a detection path get a default one here, so the later loops can
                ' read IsSelected without a null check.
                If STR(i).DetectPath Is Nothing Then STR(i).DetectPath = New DetectionPath
                LastSel(i) = STR(i).DetectPath.IsSelected
                STR(i).DetectPath.IsSelected = False
            Next
            For i = 0 To nMax
                ' A hit test that throws only leaves that node unselected; the remaining nodes are
                ' still tested.
                Try
                    If STR(i).DetectPath.IsDetected(MyX, MyY) Then
                        MyList.Add(i)
                        STR(i).DetectPath.IsSelected = True
                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To nMax
                ' Parsed as (LastSel(i) = IsSelected) = False, so it is true when a node's
                ' selection differs from before. Example: a node selected before but not hit now
                ' gives (True = False) = False, which is true.
                If LastSel(i) = STR(i).DetectPath.IsSelected = False Then
                    ' Only ever set to True here, so the caller must reset the flag before calling
                    ' if it wants a fresh answer.
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
            Return MyList
        End Function
        ''' <summary>
        ''' Removes the strut at index n and cleans up the items in P3 that depended on it. Any
        ''' exception during removal or cleanup is swallowed.
        ''' </summary>
        Public Sub Delete_Strut3D(ByRef A3D As List(Of Strut3DD), ByRef n As Integer, ByVal OptionUpdate3DmodelDX As Boolean, ByRef P3 As Project3D_Deep, Optional ByVal RegenSteelConnect As Boolean = True)
            Try
                ' The tag is read before RemoveAt because the strut is no longer reachable
                ' afterwards, and the project cleanup identifies dependents by this tag.
                Dim tag As String = A3D(n).Tag
                A3D.RemoveAt(n)
                P3.RemoveNonConnectedStrutSplaysAndStrutsToStruts(tag)
            Catch ex As Exception

            End Try
            ' Regeneration and the model refresh run even if the removal above failed, for example
            ' when n is out of range.
            If RegenSteelConnect Then SteelConnectionGenerator.RegenAll(False, P3)

            If OptionUpdate3DmodelDX Then P3.UpdateSupportsInModel(False)

        End Sub

#End Region

#Region "DEFINITIONS"
        'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
        '                                              STRUT 3D
        'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
        Partial Class Strut3DD
            Public Name As String
            Public SP_Index As Integer
            Public StrutSectionType As Integer
            Public IsConcrete As Boolean
            Public HYDcomponents As New List(Of HYDstrutComponent)

            Public N1 As Integer
            Public UseWaleN1 As Boolean
            Public WL1_Index As Integer
            Public WL1_TAG As String
            Public OFFset1 As Double

            Public N2 As Integer
            Public UseWaleN2 As Boolean
            Public WL2_Index As Integer
            Public WL2_TAG As String
            Public OFFset2 As Double

            Public UserActive As Boolean             'VOLONTA' UTENTE (STRUT ACTIVE)
            ''' <summary>
            ''' One flag per construction stage, indexed by stage number. AddStage, DeleteStage and
            ''' InsertStage resize it and keep it aligned with the stage numbers in StageProperties.
            ''' </summary>
            Public IsActive() As Boolean 'VOLONTA' UTENTE (STRUT ACTIVE)
            Public GenMultiple As Boolean
            Public S As Double

            ''' <summary>
            ''' Holds one of the GENERALTYPE_ constants below.
            ''' </summary>
            Public GENERALTYPE As Integer
            Public Const GENERALTYPE_STRUT As Integer = 0
            Public Const GENERALTYPE_RAKER As Integer = 1
            Public Const GENERALTYPE_SPLAY As Integer = 2
            Public Const GENERALTYPE_STRUT_TO_STRUT As Integer = 3
            Public Const GENERALTYPE_WALE_TO_WALL_SPACER As Integer = 4
            Public Const GENERALTYPE_DECK_BEAM As Integer = 5

            Public AngleZ As Double
            Public AngleXY As Double

            Public UseCustomL As Boolean
            Public Luser As Double

            Public DetectPath As DetectionPath


            '******************************************************************************************************************

            Public MySupport As MOD_Supports.Support

            '******************************************************************************************************************

            Public LengthPTS As New List(Of StrutLengthPoint)

            ''' <summary>
            ''' Set by SetTag to "STR3DD_" plus a counter value. Delete_Strut3D passes it to the
            ''' project to find dependent items.
            ''' </summary>
            Public Tag As String
            ''' <summary>
            ''' "-1" is the default here and in the connection item tags below.
            ''' </summary>
            Public AttachedStartPlateTag As String = "-1"
            Public AttachedEndPlateTag As String = "-1"
            Public EndConnectionItemTag As String = "-1"
            Public OffsetFromEnd As Boolean
            Public ConnectEndItemType As Integer = 0
            ''' <summary>
            ''' Values for ConnectStartItemType and ConnectEndItemType, which both default to
            ''' CONNECT_DEFAULT.
            ''' </summary>
            Public Shared CONNECT_DEFAULT As Integer = 0
            Public Shared CONNECT_SLAB3D As Integer = 1
            Public Shared CONNECT_WALLSEGMENT As Integer = 2
            Public Shared CONNECT_WALLITEM As Integer = 3
            Public StartConnectionItemTag As String = "-1"
            Public OffsetStartFromEnd As Boolean
            Public ConnectStartItemType As Integer = 0
            Public TimeLineActiveState As Integer = 0
            Public PT As New List(Of NODE)
            Public THETAWL1 As Double
            Public THETAWL2 As Double
            Public StageProperties As New List(Of MOD_Supports.SupportStageProperties)
            ''' <summary>
            ''' Both ends default to Fixity_Pin. Fixity_Fixed is the other value that is defined.
            ''' </summary>
            Public StartConnectionFixity As Integer = Fixity_Pin
            Public EndConnectionFixity As Integer = Fixity_Pin
            Public Const Fixity_Pin = 0
            Public Const Fixity_Fixed = 1
            Public Const conn_Beam = 0
            Public Const conn_shell = 1
            Public Const conn_volume = 2
            Public Const conn_soil = 3
            Public Const conn_Fixed = 4
            Public Const conn_Free = 5

            Public z1 As Double = 0
            Public z2 As Double = 0

            Public MyConnect As New List(Of MOD_SupportElement.ElementConnector)
            ''' <summary>
            ''' Name and Tag start as a single space rather than Nothing.
            ''' </summary>
            Sub New()
                Me.Name = " "
                Me.Tag = " "

            End Sub
            Sub New(ByVal OptionSetTag As Boolean, ByRef P3 As Project3D_Deep)
                Me.Name = " "
                Me.Tag = " "
                ' SetTag advances P3.CounterNextStrut3D, so each strut built this way gets the
                ' next number.
                If OptionSetTag Then Me.SetTag(P3.CounterNextStrut3D)
            End Sub


            ''' <summary>
            ''' Same as the overload above, but it takes the counter directly. The caller's integer
            ''' is incremented when a tag is set.
            ''' </summary>
            Sub New(ByVal OptionSetTag As Boolean, ByRef nextTag As Integer)
                Me.Name = " "
                Me.Tag = " "
                If OptionSetTag Then Me.SetTag(nextTag)
            End Sub

            ''' <summary>
            ''' Copies the strut's settings into S2. DetectPath, MySupport, PT, THETAWL1 and
            ''' THETAWL2 are not assigned, so S2 keeps its own values for them.
            ''' </summary>
            Public Sub CopyTo(ByRef S2 As Strut3DD, ByVal OptionCopyTag As Boolean)
                ' An assignment that fails is skipped, and copying continues with the next line.
                On Error Resume Next
                S2.Name = Me.Name
                ' With OptionCopyTag False, S2 keeps its own tag, so a copy can carry a fresh
                ' identity.
                If OptionCopyTag Then S2.Tag = Me.Tag
                S2.SP_Index = Me.SP_Index
                S2.IsConcrete = Me.IsConcrete
                S2.StrutSectionType = Me.StrutSectionType
                S2.StartConnectionItemTag = Me.StartConnectionItemTag
                S2.EndConnectionItemTag = Me.EndConnectionItemTag
                S2.OffsetFromEnd = Me.OffsetFromEnd
                S2.OffsetStartFromEnd = Me.OffsetStartFromEnd
                S2.N1 = Me.N1
                S2.UseWaleN1 = Me.UseWaleN1
                S2.WL1_Index = Me.WL1_Index
                S2.OFFset1 = Me.OFFset1
                S2.N2 = Me.N2
                S2.UseWaleN2 = Me.UseWaleN2
                S2.WL2_Index = Me.WL2_Index
                S2.OFFset2 = Me.OFFset2
                S2.UserActive = Me.UserActive
                Mod_Math.Array_Copy(Me.IsActive, S2.IsActive, -1)
                S2.GenMultiple = Me.GenMultiple
                S2.S = Me.S
                S2.GENERALTYPE = Me.GENERALTYPE
                S2.AngleZ = Me.AngleZ
                S2.AngleXY = Me.AngleXY
                S2.UseCustomL = Me.UseCustomL
                S2.Luser = Me.Luser


                ' S2's lists are cleared first so that none of its old entries survive the copy.
                S2.HYDcomponents.Clear()
                S2.HYDcomponents.AddRange(Me.HYDcomponents)

                S2.LengthPTS.Clear()
                S2.LengthPTS.AddRange(Me.LengthPTS)

                S2.AttachedEndPlateTag = Me.AttachedEndPlateTag
                S2.AttachedStartPlateTag = Me.AttachedStartPlateTag

                S2.TimeLineActiveState = Me.TimeLineActiveState
                S2.WL1_TAG = Me.WL1_TAG
                S2.WL2_TAG = Me.WL2_TAG

                S2.ConnectEndItemType = Me.ConnectEndItemType
                ' Each stage entry is cloned individually, so later renumbering of MyN in S2 does
                ' not touch this strut's entries.
                S2.StageProperties.Clear()
                For Each currStage In StageProperties
                    S2.StageProperties.Add(currStage.Clone)
                Next
                S2.ConnectStartItemType = Me.ConnectStartItemType
                S2.z1 = Me.z1
                S2.z2 = Me.z2
                S2.MyConnect = MOD_SupportElement.ElementConnector.CloneList(Me.MyConnect)
                S2.StartConnectionFixity = Me.StartConnectionFixity
                S2.EndConnectionFixity = Me.EndConnectionFixity
            End Sub
            ''' <summary>
            ''' Each clone is built with the parameterless constructor and then copied with its tag.
            ''' The new list therefore holds struts with the same tags as the originals.
            ''' </summary>
            Shared Function CloneList(ByRef L As List(Of Strut3DD)) As List(Of Strut3DD)
                Dim MyNewList As New List(Of Strut3DD)
                For Each S As Strut3DD In L

                    Dim S2 As New Strut3DD
                    S.CopyTo(S2, True)
                    MyNewList.Add(S2)
                Next

                Return MyNewList
            End Function
            ''' <summary>
            ''' Grows IsActive to nSTMAX and fills each new stage with the flag of the last existing
            ''' stage. Example: {F,T,T} with nSTMAX=4 becomes {F,T,T,T,T}. A smaller nSTMAX
            ''' truncates the array.
            ''' </summary>
            Public Sub AddStage(ByRef nSTMAX As Integer)
                Dim oldu As Integer = Me.IsActive.GetUpperBound(0)
                ReDim Preserve Me.IsActive(nSTMAX)
                ' An array that was empty before (upper bound -1) has no last stage to copy, so
                ' the new entries stay False.
                If oldu < 0 Then Exit Sub
                Dim i As Integer
                For i = oldu + 1 To nSTMAX
                    Me.IsActive(i) = Me.IsActive(oldu)
                Next

            End Sub
            ''' <summary>
            ''' Applies AddStage to every strut in L. A Nothing list is ignored.
            ''' </summary>
            Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of Strut3DD))
                If L Is Nothing Then Exit Sub

                For Each item In L
                    item.AddStage(nSTMAX)
                Next


            End Sub
            ''' <summary>
            ''' Removes stage MyN. A strut with only one stage, or an MyN outside 0..upper bound, is
            ''' left unchanged.
            ''' </summary>
            Public Sub DeleteStage(ByRef MyN As Integer)
                Dim oldu As Integer = Me.IsActive.GetUpperBound(0)
                If oldu = 0 Then Exit Sub
                If MyN < 0 Or MyN > oldu Then Exit Sub

                Mod_Math.Array_RemoveItem(Me.IsActive, MyN)

                Dim i As Integer
                ' The loop runs backwards so that RemoveAt does not skip the entry that follows.
                ' Properties of the deleted stage are dropped, and later stages shift down.
                ' Example: deleting stage 2 turns an entry for stage 3 into stage 2.
                For i = Me.StageProperties.Count - 1 To 0 Step -1
                    Dim ss As MOD_Supports.SupportStageProperties = Me.StageProperties(i)
                    If ss.MyN = MyN Then
                        Me.StageProperties.RemoveAt(i)

                    ElseIf ss.MyN > MyN Then
                        ss.MyN -= 1

                    End If

                Next

            End Sub
            ''' <summary>
            ''' Applies DeleteStage to every strut in L. A Nothing list is ignored.
            ''' </summary>
            Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of Strut3DD))
                If L Is Nothing Then Exit Sub

                For Each item In L
                    item.DeleteStage(MyN)
                Next


            End Sub
            ''' <summary>
            ''' Applies InsertStage to every strut in L. A Nothing list is ignored.
            ''' </summary>
            Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer, ByRef L As List(Of Strut3DD))
                If L Is Nothing Then Exit Sub

                For Each item In L
                    item.InsertStage(MyN, nSTMAX)
                Next


            End Sub
            ''' <summary>
            ''' Inserts a stage at MyN. The new stage takes the active flag of the stage that is
            ''' currently at MyN. MyN must be within the current IsActive bounds.
            ''' </summary>
            Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
                Dim oldu As Integer = Me.IsActive.GetUpperBound(0)
                Dim i As Integer
                ' IsActive is first grown to nSTMAX, copying the last flag forward, before the
                ' insertion.
                If oldu < nSTMAX Then
                    For i = oldu + 1 To nSTMAX
                        AddStage(nSTMAX)
                    Next

                End If
                ' A copy of the flag at MyN is inserted at MyN, so the new stage starts with the
                ' same on/off state as the stage it pushes along.
                Mod_Math.Array_InsertPoint(Me.IsActive, Me.IsActive(MyN), MyN)


                ' Stage properties at or after MyN move up one. Example: inserting at 1 turns an
                ' entry for stage 1 into stage 2.
                For Each ss In Me.StageProperties
                    If ss.MyN >= MyN Then
                        ss.MyN += 1

                    End If
                Next

            End Sub
            ''' <summary>
            ''' Example: NextTag = 7 gives Tag "STR3DD_7" and leaves NextTag at 8.
            ''' </summary>
            Public Sub SetTag(ByRef NextTag As Integer)
                Me.Tag = "STR3DD_" & NextTag
                NextTag += 1

            End Sub
            Public Sub DrawPlan(ByRef MyN As Integer, ByRef tempBETA As Double, ByRef g As Graphics,
                            ByRef NN As List(Of NODE), ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation,
                            ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double,
                            ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef BETA As Double, ByRef C_Off As Double,
                            ByRef AutoC_off As Boolean, ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef PER As List(Of Perimeter3D),
                            ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef MyDrawResults() As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptShowName As Boolean,
                            ByRef OptShowSTRsection As Boolean, ByRef P3 As Project3D_Deep)

                ' The strut is drawn only when SupportIsActive reports it active for stage MyN.
                Dim MyActive As Boolean = SupportIsActive(MyN, WP, WLS, P3.DesignSections)

                If MyActive Then
                    ' The detection path is created here if it is missing, before drawing.
                    ' DrawPlan_3DStrut draws with P3.NODES and tempBETA, not with NN or BETA.
                    If DetectPath Is Nothing Then DetectPath = New DetectionPath(0, 0, 0, 0)
                    DrawPlan_3DStrut(g, P3.NODES, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, tempBETA, 0, True, WLS,
                                             MyN, MyDrawResults, OptDrawBlackWhite, OptShowName, WP, OptShowSTRsection, P3)

                End If

            End Sub
        End Class
#End Region

    End Module
End Namespace
