' Lets the user edit a table of elevation and pressure pairs for the left (0) or right (1) wall of
' a design section, for one of three per-stage profiles: DR_PRESS, RES_PRESS or EQ_Press. Each
' data constructor first resolves the section through GetMyDSparent and fills SLDATA from the
' chosen stage's arrays. It then runs the dialog modally, so it does not return until the form is
' hidden. BTNOk_Click sets GetValues, and only then does the constructor call the matching
' Get*CalcData. That method reads the grid back, sorts it by falling elevation and copies it into
' every stage of the chosen range. ExamineAllLinks and UpdateBitmapsNow run only after that copy,
' so they see the new profile.
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Math
Imports Elegant.Ui

Imports DEEPEX2014.MOD_Localization

Namespace DEEPEX2014
''' <summary>
''' The data constructors do all their work, including showing the dialog, before they return, so
''' callers read the outcome from the project data rather than from the form instance.
''' </summary>
Public Class FRM_CustomPressures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two-column Double table of elevation and pressure bound to DGR; only one Initialize* call
    ''' may run per instance, because adding same-named columns a second time throws.
    ''' </summary>
    Private SLDATA As New DataTable

    ''' <summary>
    ''' Current grid cell, reset to the first cell once the table is bound.
    ''' </summary>
    Private MyCellX As Int32
    Private MyCellY As Int32

    ''' <summary>
    ''' Set by BTNOk_Click and read by the constructor after ShowDialog returns; it starts False, so
    ''' Cancel or closing the window leaves the stage data as it was.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Stage index from the caller; it picks which stage's arrays are loaded, and it is the only
    ''' stage written when RB_PrestThisStage is checked.
    ''' </summary>
    Private MyN1 As Int32
    ''' <summary>
    ''' Stage count of the resolved section; it is the default To value and the upper end of the
    ''' range when RB_PrestALL is checked.
    ''' </summary>
    Private nST As Int32
    ''' <summary>
    ''' Section index after GetMyDSparent, so reads and writes go to the parent section rather than
    ''' to the index passed in.
    ''' </summary>
    Private nSectionCur As Int32
    ''' <summary>
    ''' Wall selector: 0 is the left wall and 1 the right; it picks Staging(0) or Staging(1) and the
    ''' title text.
    ''' </summary>
    Private MyNw As Int32

    ''' <summary>
    ''' Initialises the controls and locale, then passes the form, document and node to
    ''' AddControlFormToXml; this overload loads no data and shows no dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        InitFormLocale() 'localization 
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Custom (DR_PRESS) variant: loads the profile, shows the dialog and saves the profile on OK.
    ''' n1 is ByRef but is only read.
    ''' </summary>
    Public Sub New(ByRef n1 As Int32, ByVal nSectionCur1 As Int32, ByVal nW As Int32)
        ' Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        InitFormLocale() 'localization 
        nSectionCur = nSectionCur1
        ' Every later index into DesignSections uses this resolved value.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        ' A failure anywhere in this block skips the remaining steps, including InitializeSLDATA,
        ' yet the dialog below still opens, then with an unbound grid.
        Try
            MyN1 = n1
            nST = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
            TXT_Pr2.Text = CStr(nST)
            ' From defaults to stage 1 when there are several stages, else to 0; To defaults to
            ' the stage count, e.g. 4 stages give From 1 and To 4.
            If nST > 1 Then
                TXT_Pr1.Text = CStr(1)
            Else
                TXT_Pr1.Text = CStr(0)
            End If
            MyNw = nW

            InitializeSLDATA(nW)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
        End Try


        ' For any nW other than 0 or 1 the designer's title stays.
        If MyNw = 0 Then
            Me.Text = "Custom pressures left wall"
        ElseIf MyNw = 1 Then
            Me.Text = "Custom pressures right wall"
        End If

        ' Blocks until BTNOk or BTNCancel hides the form; because the form is hidden rather than
        ' closed, its controls and SLDATA can still be read below.
        Me.ShowDialog()
        If GetValues Then
            Try
                ' An exception part-way through the copy is only reported; stages already written
                ' keep the new profile.
                GetCalcData(MyN1)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
            End Try
            ' Links and bitmaps are refreshed only after a confirmed edit, once the new profile is
            ' in place.
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        End If

    End Sub

    ''' <summary>
    ''' Passive (RES_PRESS) variant; IsPassive only selects this overload and its value is not read.
    ''' </summary>
    Public Sub New(ByRef n1 As Int32, ByVal nSectionCur1 As Int32, ByVal nW As Int32, ByVal IsPassive As Boolean)
        ' Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        InitFormLocale() 'localization
        nSectionCur = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        Try
            MyN1 = n1
            nST = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
            TXT_Pr2.Text = CStr(nST)
            If nST > 1 Then
                TXT_Pr1.Text = CStr(1)
            Else
                TXT_Pr1.Text = CStr(0)
            End If
            MyNw = nW

            InitializePassiveDATA(nW)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
        End Try

        If MyNw = 0 Then
            Me.Text = "User passive pressures left wall"
        ElseIf MyNw = 1 Then
            Me.Text = "User passive pressures right wall"
        End If
        ' The group box caption repeats the title.
        GroupBox1.Text = Me.Text
        Me.ShowDialog()
        If GetValues Then
            Try
                GetPassiveCalcData(MyN1)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
            End Try
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        End If
    End Sub

    ''' <summary>
    ''' Seismic (EQ_Press) variant; IsPassive and IsSeismic only select this overload and their
    ''' values are not read.
    ''' </summary>
    Public Sub New(ByRef n1 As Int32, ByVal nSectionCur1 As Int32, ByVal nW As Int32, ByVal IsPassive As Boolean, ByVal IsSeismic As Boolean)
        ' Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        InitFormLocale() 'localization
        nSectionCur = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        Try
            MyN1 = n1
            nST = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
            TXT_Pr2.Text = CStr(nST)
            If nST > 1 Then
                TXT_Pr1.Text = CStr(1)
            Else
                TXT_Pr1.Text = CStr(0)
            End If
            MyNw = nW

            InitializeSeismicDATA(nW)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
        End Try

        If MyNw = 0 Then
            Me.Text = "User seismic pressures left wall"
        ElseIf MyNw = 1 Then
            Me.Text = "User seismic pressures right wall"
        End If
        GroupBox1.Text = Me.Text
        Me.ShowDialog()
        If GetValues Then
            Try
                GetSeismicCalcData(MyN1)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR")
            End Try
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        End If
    End Sub


    ''' <summary>
    ''' Builds SLDATA's columns, fills it from the DR_PRESS arrays of stage MyN1 on the chosen wall,
    ''' then binds it to DGR.
    ''' </summary>
    Private Sub InitializeSLDATA(ByVal nW As Int32)
        Dim j As Int32
        Dim Ymax As Int32


        ' Load mode suspends notifications, index upkeep and constraints while the rows go in;
        ' EndLoadData below restores them.
        SLDATA.BeginLoadData()
        Dim column1 As New DataColumn
        Dim column2 As New DataColumn
        ' Header text carries the project's length and stress unit labels, and the grid shows
        ' these names.
        column1.ColumnName = "Elev. (" & Project3D.GeneralInfo.UnitL & ")"
        column2.ColumnName = "Pressure (" & Project3D.GeneralInfo.UnitS & ")"

        column1.DataType = System.Type.GetType("System.Double", True)
        column2.DataType = System.Type.GetType("System.Double", True)

        ' Rows the user adds in the grid start at 0 in both columns.
        column1.DefaultValue = 0
        column2.DefaultValue = 0

        SLDATA.Columns.Add(column1)
        SLDATA.Columns.Add(column2)


        If nW = 0 Then
            Try
                ' GetUpperBound(0) is -1 for a zero-length array; if the array is Nothing the call
                ' throws, the empty Catch swallows it, the loop below throws too, and the grid
                ' stays empty.
                Ymax = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y.GetUpperBound(0)

                ' Empty profile: seed two points spanning the wall, from Top down to Top minus L,
                ' with zero pressure. E.g. Top 0 and L 12 give the rows (0, 0) and (-12, 0). The
                ' seed is written into the stage at once, so it remains even if the dialog is
                ' cancelled.
                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.P(1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                ' Rows appear in stored order; if P is shorter than Y, the index error ends the
                ' loop silently and the remaining points are not shown.
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.Y(j), Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).DR_PRESS.P(j))
                Next j
            Catch ex As Exception
            End Try

        ElseIf nW = 1 Then
            Try
                Ymax = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y.GetUpperBound(0)

                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.P(1)
                    ' The right wall reads Top and L from Staging(nW), which in this branch is
                    ' Staging(1).
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y(0) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y(1) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.Y(j), Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).DR_PRESS.P(j))
                Next j
            Catch ex As Exception
            End Try


        End If

        SLDATA.EndLoadData()
        ' Bound once the rows are in: Mono's grid doesn't see rows added in load mode after binding.
        DGR.DataSource = SLDATA

        ' Selects the first row and records cell (0, 0) as current.
        DGR.Select(0)
        MyCellX = 0
        MyCellY = 0
    End Sub

    ''' <summary>
    ''' Appends one point by column position: elevation in column 0, pressure in column 1.
    ''' AcceptChanges then marks the row unchanged, so loaded rows carry no pending edits.
    ''' </summary>
    Private Sub AddSLtableRow(ByVal Y As Double, ByVal P As Double)

        Dim newROW As DataRow
        newROW = SLDATA.NewRow
        Try
        Catch ex As Exception
        End Try

        newROW(0) = Y
        newROW(1) = P

        SLDATA.Rows.Add(newROW)
        SLDATA.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Same steps as InitializeSLDATA but on RES_PRESS, with a Passive Pressure header; the
    ''' seeding, silent error handling and bind-after-load order match.
    ''' </summary>
    Private Sub InitializePassiveDATA(ByVal nW As Int32)
        Dim j As Int32
        Dim Ymax As Int32


        SLDATA.BeginLoadData()
        Dim column1 As New DataColumn
        Dim column2 As New DataColumn
        column1.ColumnName = "Elev. (" & Project3D.GeneralInfo.UnitL & ")"
        column2.ColumnName = "Passive Pressure (" & Project3D.GeneralInfo.UnitS & ")"

        column1.DataType = System.Type.GetType("System.Double", True)
        column2.DataType = System.Type.GetType("System.Double", True)

        column1.DefaultValue = 0
        column2.DefaultValue = 0

        SLDATA.Columns.Add(column1)
        SLDATA.Columns.Add(column2)


        If nW = 0 Then
            Try
                Ymax = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y.GetUpperBound(0)

                ' The seed spans the wall with zero passive pressure and stays in the stage even
                ' on Cancel.
                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.P(1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.Y(j), Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).RES_PRESS.P(j))
                Next j
            Catch ex As Exception
            End Try
        ElseIf nW = 1 Then
            Try
                Ymax = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y.GetUpperBound(0)

                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.P(1)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y(0) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y(1) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.Y(j), Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).RES_PRESS.P(j))
                Next j
            Catch ex As Exception
            End Try

        End If

        SLDATA.EndLoadData()
        ' Bound once the rows are in: Mono's grid doesn't see rows added in load mode after binding.
        DGR.DataSource = SLDATA

        DGR.Select(0)
        MyCellX = 0
        MyCellY = 0
    End Sub

    ''' <summary>
    ''' Same steps as InitializeSLDATA but on EQ_Press, with its own pressure header.
    ''' </summary>
    Private Sub InitializeSeismicDATA(ByVal nW As Int32)
        Dim j As Int32
        Dim Ymax As Int32


        SLDATA.BeginLoadData()
        Dim column1 As New DataColumn
        Dim column2 As New DataColumn
        column1.ColumnName = "Elev. (" & Project3D.GeneralInfo.UnitL & ")"
        column2.ColumnName = "Seimic Pressure (" & Project3D.GeneralInfo.UnitS & ")"

        column1.DataType = System.Type.GetType("System.Double", True)
        column2.DataType = System.Type.GetType("System.Double", True)

        column1.DefaultValue = 0
        column2.DefaultValue = 0

        SLDATA.Columns.Add(column1)
        SLDATA.Columns.Add(column2)

        If nW = 0 Then
            Try
                Ymax = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y.GetUpperBound(0)

                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.P(1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.Y(j), Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).EQ_Press.P(j))
                Next j
            Catch ex As Exception
            End Try

        ElseIf nW = 1 Then
            Try
                Ymax = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y.GetUpperBound(0)

                If Ymax < 0 Then
                    'set default values
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y(1)
                    ReDim Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.P(1)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y(0) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y(1) = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For j = 0 To Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y.GetUpperBound(0)
                    AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.Y(j), Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).EQ_Press.P(j))
                Next j
            Catch ex As Exception
            End Try


        End If

        SLDATA.EndLoadData()
        ' Bound once the rows are in: Mono's grid doesn't see rows added in load mode after binding.
        DGR.DataSource = SLDATA

        DGR.Select(0)
        MyCellX = 0
        MyCellY = 0
    End Sub

    ''' <summary>
    ''' Confirms the edit. When results exist, the user must agree to discard them. OK on the prompt
    ''' clears the global IsCalculated flag and the stage flags. Cancel on the prompt leaves
    ''' GetValues False, so nothing is saved, although the form still hides.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim j As Integer
        Dim resp As Integer
        Dim MSG As String

        If IsCalculated Then
            'ask for recalculation
            MSG = "This action will reset calculated results." & Chr(13) & Chr(10)
            MSG = MSG & "Do you want to proceed?"
            Beep()
            resp = MsgBox(MSG, MsgBoxStyle.OkCancel, "DEEP WARNING")
            If resp = vbOK Then
                IsCalculated = False
                ' The loop runs from 0 to GetNumberOfStages inclusive and clears the flags on
                ' Staging(0) only.
                For j = 0 To Project3D.DesignSections(nSectionCur).GetNumberOfStages
                    Project3D.DesignSections(nSectionCur).Staging(0).S(j).IsCalculated = False
                Next j
                GetValues = True
            Else
                GetValues = False
            End If
        Else
            GetValues = True
        End If

        ' The redraw happens whichever way the prompt went; the constructor redraws again after
        ' writing the data.
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)

        ' Hiding ends ShowDialog in the constructor, which then reads GetValues.
        Me.Hide()
    End Sub



    ''' <summary>
    ''' Hides without setting GetValues, which is still False from its initialiser, so no data is
    ''' written.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Throws with a message meant for the user when the text is empty, non-numeric or negative;
    ''' the Validating handlers show that message through ErrorProvider1 and cancel validation.
    ''' </summary>
    Private Shadows Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim parsedValue As String = sender.Text

        Dim bl As Boolean
        bl = IsNumeric(parsedValue)
        ' Comparing a Boolean with Nothing compares it with False, so this throws exactly when the
        ' text is not numeric.
        If bl = Nothing Then
            Throw New Exception("Enter a numeric value")
        End If

        If bl Then
            ' Converting to Long throws when numeric text is outside the Long range, which also
            ' fails validation.
            Dim d As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank text becomes "0"; other text must be numeric or the method throws. It makes no range
    ''' check.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim parsedValue As String = sender.Text
            Dim bl As Boolean
            bl = IsNumeric(parsedValue)
            If bl = Nothing Then
                Throw New Exception("Enter a numeric value")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the error icon once validation succeeds.
    ''' </summary>
    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Checks the From stage: it must be a non-negative whole number from 0 up to the limit below.
    ''' Any failure cancels the focus change and shows the message beside the box.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Converting the text to an Integer rounds fractions, e.g. "2.6" becomes 3, and
            ' writing the value back shows the normalised number.
            Dim newValue As Integer = sender.Text
            sender.Text = newValue
            Dim msg As String
            Dim imax As Int32
            Dim imin As Int32
            ' The upper limit is the smaller of the To value and Nstages. Text in the To box that
            ' cannot be converted throws and cancels validation.
            imax = CInt(TXT_Pr2.Text)
            imax = Math.Min(imax, Project3D.DesignSections(nSectionCur).Nstages)
            imin = 0
            ' E.g. To 5 and Nstages 4 give a limit of 4, so entering 6 shows "Enter a stage
            ' between 0 and 4".
            If newValue < imin Or newValue > imax Then
                msg = "Enter a stage between " & CStr(imin) & " and " & CStr(imax)
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Checks the To stage against a range from the From value (never below 0) up to Nstages. E.g.
    ''' From 2 and Nstages 6 reject 1 with "Enter a stage between 2 and 6". From text that cannot be
    ''' converted also throws and cancels validation.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim newValue As Integer = sender.Text
            sender.Text = newValue
            Dim msg As String
            Dim imax As Int32
            Dim imin As Int32
            imax = Project3D.DesignSections(nSectionCur).Nstages
            imin = CInt(TXT_Pr1.Text)
            imin = Math.Max(0, imin)
            If newValue < imin Or newValue > imax Then
                msg = "Enter a stage between " & CStr(imin) & " and " & CStr(imax)
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the grid back into sorted arrays and copies them into DR_PRESS of every stage from
    ''' nMin to nMax on the selected wall. Each stage receives the same profile, which replaces what
    ''' it held.
    ''' </summary>
    Private Sub GetCalcData(ByVal MyN As Int32)

        Dim nMin As Int32
        Dim nMax As Int32
        Dim N As Int32

        ' If no option is checked, both bounds stay 0 and only stage 0 is written. CInt throws on
        ' non-numeric From or To text, and then the constructor reports it before anything is
        ' written.
        If RB_PrestALL.Checked Then
            nMin = 0
            nMax = nST
        End If
        If RB_PrestThisStage.Checked Then
            nMin = MyN
            nMax = MyN
        End If
        If RB_PrestFromTo.Checked Then
            nMin = CInt(TXT_Pr1.Text)
            nMax = CInt(TXT_Pr2.Text)
        End If

        Dim nr As Int32
        Dim i As Int32
        Dim i1 As Int32
        Dim nsel As Int32
        nr = SLDATA.Rows.Count - 1
        Dim Text1 As String
        Dim Yout() As Double
        Dim Pout() As Double
        Dim Temp1 As Double
        Dim Temp2 As Double

        ' Counts the rows whose elevation cell converts to String; CStr of DBNull throws, so such
        ' cells are skipped. The copy below reads rows 0 to nsel by position, so it expects any
        ' such cells to be the last ones.
        nsel = -1
        For i = 0 To nr
            Try
                Text1 = CStr(DGR.Item(i, 0))
                nsel = nsel + 1
            Catch ex As Exception ' there is a blank cell at the end
            End Try
        Next i
        nr = nsel
        ' No readable rows: fall back to the wall span from MyWall(MyNw), Top and then Top minus
        ' L, with pressures 0 from the fresh arrays.
        If nr = -1 Then
            ReDim Yout(1)
            ReDim Pout(1)
            nr = 1
            Yout(0) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top
            Yout(1) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top - Project3D.DesignSections(nSectionCur).MyWall(MyNw).L
        Else
            ReDim Yout(nr)
            ReDim Pout(nr)
            For i = 0 To nr
                Yout(i) = CDbl(DGR.Item(i, 0))
                Pout(i) = CDbl(DGR.Item(i, 1))
            Next i
            'now sort the array
            For i = 0 To nr - 1
                For i1 = i + 1 To nr
                    If Yout(i) < Yout(i1) Then
                        Temp1 = Yout(i)
                        Temp2 = Pout(i)
                        Yout(i) = Yout(i1)
                        Pout(i) = Pout(i1)
                        Yout(i1) = Temp1
                        Pout(i1) = Temp2
                    End If
                Next i1
            Next i
        End If

        ' The wall choice picks Staging(0) or Staging(1); for any other MyNw nothing is written.
        If MyNw = 0 Then
            For N = nMin To nMax
                ' ReDim Preserve sizes each stage's arrays to nr + 1 entries and drops any extra
                ' old points; every entry is then overwritten. An out-of-range N throws, and
                ' stages before it keep their new values.
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).DR_PRESS.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).DR_PRESS.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).DR_PRESS.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).DR_PRESS.P(i1) = Pout(i1)
                Next i1
            Next N
        ElseIf MyNw = 1 Then
            For N = nMin To nMax
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).DR_PRESS.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).DR_PRESS.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).DR_PRESS.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).DR_PRESS.P(i1) = Pout(i1)
                Next i1
            Next N
        End If

    End Sub

    ''' <summary>
    ''' Same as GetCalcData but writes RES_PRESS; the range choice, row count, empty fallback and
    ''' sort are identical.
    ''' </summary>
    Private Sub GetPassiveCalcData(ByVal MyN As Int32)

        Dim nMin As Int32
        Dim nMax As Int32
        Dim N As Int32

        If RB_PrestALL.Checked Then
            nMin = 0
            nMax = nST
        End If
        If RB_PrestThisStage.Checked Then
            nMin = MyN
            nMax = MyN
        End If
        If RB_PrestFromTo.Checked Then
            nMin = CInt(TXT_Pr1.Text)
            nMax = CInt(TXT_Pr2.Text)
        End If

        Dim nr As Int32
        Dim i As Int32
        Dim i1 As Int32
        Dim nsel As Int32
        nr = SLDATA.Rows.Count - 1
        Dim Text1 As String
        Dim Yout() As Double
        Dim Pout() As Double
        Dim Temp1 As Double
        Dim Temp2 As Double

        nsel = -1
        For i = 0 To nr
            Try
                Text1 = CStr(DGR.Item(i, 0))
                nsel = nsel + 1
            Catch ex As Exception ' there is a blank cell at the end
            End Try
        Next i
        nr = nsel
        If nr = -1 Then
            ReDim Yout(1)
            ReDim Pout(1)
            nr = 1
            Yout(0) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top
            Yout(1) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top - Project3D.DesignSections(nSectionCur).MyWall(MyNw).L
        Else
            ReDim Yout(nr)
            ReDim Pout(nr)
            For i = 0 To nr
                Yout(i) = CDbl(DGR.Item(i, 0))
                Pout(i) = CDbl(DGR.Item(i, 1))
            Next i
            'now sort the array
            For i = 0 To nr - 1
                For i1 = i + 1 To nr
                    If Yout(i) < Yout(i1) Then
                        Temp1 = Yout(i)
                        Temp2 = Pout(i)
                        Yout(i) = Yout(i1)
                        Pout(i) = Pout(i1)
                        Yout(i1) = Temp1
                        Pout(i1) = Temp2
                    End If
                Next i1
            Next i
        End If

        If MyNw = 0 Then
            For N = nMin To nMax
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).RES_PRESS.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).RES_PRESS.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).RES_PRESS.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).RES_PRESS.P(i1) = Pout(i1)
                Next i1
            Next N
        ElseIf MyNw = 1 Then
            For N = nMin To nMax
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).RES_PRESS.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).RES_PRESS.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).RES_PRESS.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).RES_PRESS.P(i1) = Pout(i1)
                Next i1
            Next N
        End If

    End Sub

    ''' <summary>
    ''' Same as GetCalcData but writes EQ_Press; the range choice, row count, empty fallback and
    ''' sort are identical.
    ''' </summary>
    Private Sub GetSeismicCalcData(ByVal MyN As Int32)

        Dim nMin As Int32
        Dim nMax As Int32
        Dim N As Int32

        If RB_PrestALL.Checked Then
            nMin = 0
            nMax = nST
        End If
        If RB_PrestThisStage.Checked Then
            nMin = MyN
            nMax = MyN
        End If
        If RB_PrestFromTo.Checked Then
            nMin = CInt(TXT_Pr1.Text)
            nMax = CInt(TXT_Pr2.Text)
        End If

        Dim nr As Int32
        Dim i As Int32
        Dim i1 As Int32
        Dim nsel As Int32
        nr = SLDATA.Rows.Count - 1
        Dim Text1 As String
        Dim Yout() As Double
        Dim Pout() As Double
        Dim Temp1 As Double
        Dim Temp2 As Double

        nsel = -1
        For i = 0 To nr
            Try
                Text1 = CStr(DGR.Item(i, 0))
                nsel = nsel + 1
            Catch ex As Exception ' there is a blank cell at the end
            End Try
        Next i
        nr = nsel
        If nr = -1 Then
            ReDim Yout(1)
            ReDim Pout(1)
            nr = 1
            Yout(0) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top
            Yout(1) = Project3D.DesignSections(nSectionCur).MyWall(MyNw).Top - Project3D.DesignSections(nSectionCur).MyWall(MyNw).L
        Else
            ReDim Yout(nr)
            ReDim Pout(nr)
            For i = 0 To nr
                Yout(i) = CDbl(DGR.Item(i, 0))
                Pout(i) = CDbl(DGR.Item(i, 1))
            Next i
            'now sort the array
            For i = 0 To nr - 1
                For i1 = i + 1 To nr
                    If Yout(i) < Yout(i1) Then
                        Temp1 = Yout(i)
                        Temp2 = Pout(i)
                        Yout(i) = Yout(i1)
                        Pout(i) = Pout(i1)
                        Yout(i1) = Temp1
                        Pout(i1) = Temp2
                    End If
                Next i1
            Next i
        End If

        If MyNw = 0 Then
            For N = nMin To nMax
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).EQ_Press.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(N).EQ_Press.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).EQ_Press.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(N).EQ_Press.P(i1) = Pout(i1)
                Next i1
            Next N
        ElseIf MyNw = 1 Then
            For N = nMin To nMax
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).EQ_Press.Y(nr)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(N).EQ_Press.P(nr)
                For i1 = 0 To nr
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).EQ_Press.Y(i1) = Yout(i1)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(N).EQ_Press.P(i1) = Pout(i1)
                Next i1
            Next N
        End If

    End Sub

    ''' <summary>
    ''' Hands the form to the localization module; each constructor calls this right after
    ''' InitializeComponent, before any text is set.
    ''' </summary>
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub
    ''' <summary>
    ''' Sets the shared VoiceOffForForm flag while the form is up.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The buttons hide rather than close the form, so the flag is cleared here when the form
        ' becomes invisible.
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub


End Class
End Namespace
