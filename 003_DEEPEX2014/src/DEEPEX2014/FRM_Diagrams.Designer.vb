Imports ZedGraph

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_Diagrams
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.boxDiagram = New System.Windows.Forms.ComboBox()
        Me.listElements = New System.Windows.Forms.ListView()
        Me.listStages = New System.Windows.Forms.ListView()
        Me.lblElements = New Elegant.Ui.Label()
        Me.listDesignSections = New System.Windows.Forms.ListView()
        Me.lblDiagram = New Elegant.Ui.Label()
        Me.lvlType = New Elegant.Ui.Label()
        Me.lblStages = New Elegant.Ui.Label()
        Me.boxType = New System.Windows.Forms.ComboBox()
        Me.lblDesignSections = New Elegant.Ui.Label()
        Me.graph = New correlationControl.CorrelationValuePicker()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitter.Panel1.SuspendLayout()
        Me.splitter.Panel2.SuspendLayout()
        Me.splitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'splitter
        '
        Me.splitter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.splitter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.splitter.Location = New System.Drawing.Point(0, 0)
        Me.splitter.Name = "splitter"
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.splitter.Panel1.Controls.Add(Me.boxDiagram)
        Me.splitter.Panel1.Controls.Add(Me.listElements)
        Me.splitter.Panel1.Controls.Add(Me.listStages)
        Me.splitter.Panel1.Controls.Add(Me.lblElements)
        Me.splitter.Panel1.Controls.Add(Me.listDesignSections)
        Me.splitter.Panel1.Controls.Add(Me.lblDiagram)
        Me.splitter.Panel1.Controls.Add(Me.lvlType)
        Me.splitter.Panel1.Controls.Add(Me.lblStages)
        Me.splitter.Panel1.Controls.Add(Me.boxType)
        Me.splitter.Panel1.Controls.Add(Me.lblDesignSections)
        '
        'splitter.Panel2
        '
        Me.splitter.Panel2.Controls.Add(Me.graph)
        Me.splitter.Size = New System.Drawing.Size(984, 564)
        Me.splitter.SplitterDistance = 180
        Me.splitter.TabIndex = 4
        '
        'boxDiagram
        '
        Me.boxDiagram.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.boxDiagram.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.boxDiagram.FormattingEnabled = True
        Me.boxDiagram.Items.AddRange(New Object() {"Wall", "Surface", "Stability", "Supports", "Clough 1989"})
        Me.boxDiagram.Location = New System.Drawing.Point(9, 25)
        Me.boxDiagram.Name = "boxDiagram"
        Me.boxDiagram.Size = New System.Drawing.Size(163, 21)
        Me.boxDiagram.TabIndex = 1
        Me.boxDiagram.Text = "Wall"
        '
        'listElements
        '
        Me.listElements.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listElements.CheckBoxes = True
        Me.listElements.FullRowSelect = True
        Me.listElements.HideSelection = False
        Me.listElements.Location = New System.Drawing.Point(9, 421)
        Me.listElements.MultiSelect = False
        Me.listElements.Name = "listElements"
        Me.listElements.Size = New System.Drawing.Size(163, 134)
        Me.listElements.TabIndex = 13
        Me.listElements.UseCompatibleStateImageBehavior = False
        Me.listElements.View = System.Windows.Forms.View.List
        '
        'listStages
        '
        Me.listStages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listStages.CheckBoxes = True
        Me.listStages.HideSelection = False
        Me.listStages.Location = New System.Drawing.Point(9, 263)
        Me.listStages.Name = "listStages"
        Me.listStages.Size = New System.Drawing.Size(163, 139)
        Me.listStages.TabIndex = 14
        Me.listStages.UseCompatibleStateImageBehavior = False
        Me.listStages.View = System.Windows.Forms.View.List
        '
        'lblElements
        '
        Me.lblElements.Location = New System.Drawing.Point(9, 405)
        Me.lblElements.Name = "lblElements"
        Me.lblElements.Size = New System.Drawing.Size(32, 13)
        Me.lblElements.TabIndex = 8
        Me.lblElements.Text = "Walls"
        '
        'listDesignSections
        '
        Me.listDesignSections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listDesignSections.CheckBoxes = True
        Me.listDesignSections.HideSelection = False
        Me.listDesignSections.Location = New System.Drawing.Point(9, 105)
        Me.listDesignSections.Name = "listDesignSections"
        Me.listDesignSections.Size = New System.Drawing.Size(163, 139)
        Me.listDesignSections.TabIndex = 15
        Me.listDesignSections.UseCompatibleStateImageBehavior = False
        Me.listDesignSections.View = System.Windows.Forms.View.List
        '
        'lblDiagram
        '
        Me.lblDiagram.Location = New System.Drawing.Point(9, 9)
        Me.lblDiagram.Name = "lblDiagram"
        Me.lblDiagram.Size = New System.Drawing.Size(39, 13)
        Me.lblDiagram.TabIndex = 0
        Me.lblDiagram.Text = "Diagram"
        '
        'lvlType
        '
        Me.lvlType.Location = New System.Drawing.Point(9, 49)
        Me.lvlType.Name = "lvlType"
        Me.lvlType.Size = New System.Drawing.Size(32, 13)
        Me.lvlType.TabIndex = 2
        Me.lvlType.Text = "Type"
        '
        'lblStages
        '
        Me.lblStages.Location = New System.Drawing.Point(9, 247)
        Me.lblStages.Name = "lblStages"
        Me.lblStages.Size = New System.Drawing.Size(33, 13)
        Me.lblStages.TabIndex = 6
        Me.lblStages.Text = "Stages"
        '
        'boxType
        '
        Me.boxType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.boxType.FormattingEnabled = True
        Me.boxType.Location = New System.Drawing.Point(9, 65)
        Me.boxType.Name = "boxType"
        Me.boxType.Size = New System.Drawing.Size(163, 21)
        Me.boxType.TabIndex = 3
        '
        'lblDesignSections
        '
        Me.lblDesignSections.Location = New System.Drawing.Point(9, 89)
        Me.lblDesignSections.Name = "lblDesignSections"
        Me.lblDesignSections.Size = New System.Drawing.Size(77, 13)
        Me.lblDesignSections.TabIndex = 5
        Me.lblDesignSections.Text = "Design Sections"
        '
        'graph
        '
        Me.graph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.graph.CurveSelectorVisible = True
        Me.graph.GraphTitle = ""
        Me.graph.Location = New System.Drawing.Point(0, 0)
        Me.graph.MinimumSize = New System.Drawing.Size(200, 400)
        Me.graph.Name = "graph"
        Me.graph.Size = New System.Drawing.Size(800, 564)
        Me.graph.SymbolSize = 5
        Me.graph.TabIndex = 3
        Me.graph.titleReadOnly = False
        Me.graph.XAxisTitle = ""
        Me.graph.YAxisTitle = ""
        '
        'FRM_Diagrams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 572)
        Me.Controls.Add(Me.splitter)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FRM_Diagrams"
        Me.ShowIcon = False
        Me.Text = "Diagrams"
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        Me.splitter.Panel2.ResumeLayout(False)
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents listElements As System.Windows.Forms.ListView
    Friend WithEvents lblElements As Elegant.Ui.Label
    Friend WithEvents listDesignSections As System.Windows.Forms.ListView
    Friend WithEvents lblDiagram As Elegant.Ui.Label
    Friend WithEvents lvlType As Elegant.Ui.Label
    Friend WithEvents lblStages As Elegant.Ui.Label
    Friend WithEvents lblDesignSections As Elegant.Ui.Label

    Private Shared sym As Integer = -1
    Private Shared col As Integer = -1

    ''' <summary>
    ''' Holds 11 flags, indexes 0 to 10, one per stage position.
    ''' </summary>
    Private stCheck(10) As Boolean

    Public initialized As Boolean = False

    '###############################################################################################
    'DEFINIZIONI COMUNI
    '###############################################################################################
    'FORM INITIALIZZANTI
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    'FORM INITIALIZZANTI
    Public Sub New(ByRef nDES As Integer)
        Dim i As Integer

        ' All stages start ticked in this overload; the other constructor leaves every flag False.
        For i = stCheck.GetLowerBound(0) To stCheck.GetUpperBound(0)
            stCheck(i) = True
        Next i

        InitializeComponent()
        InitFormLocale()

        nSEC = nDES

        graph.GraphControl.GraphPane.Legend.FontSpec.Size = 10.0!

        ' These members are Shared, so every picker in the process gets these details and the last
        ' form built sets them.
        correlationControl.CorrelationValuePicker.author = Project3D.GeneralInfo.Engineer
        correlationControl.CorrelationValuePicker.company = Project3D.GeneralInfo.Company
        correlationControl.CorrelationValuePicker.owner = Reports.Utils.infoRectOwner()
        correlationControl.CorrelationValuePicker.version = Reports.Utils.infoRectVersion()
        correlationControl.CorrelationValuePicker.fileName = MyProjectFilename
        correlationControl.CorrelationValuePicker.logo = logoImage

        boxDiagram.Items.Clear()
        boxDiagram.Items.Add(lstr(2300))
        boxDiagram.Items.Add(lstr(2350))
        boxDiagram.Items.Add(lstr(2301))
        boxDiagram.Items.Add(lstr(2302))
        boxDiagram.Items.Add(lstr(2303))
        boxDiagram.Items.Add(lstr(2304))

        ' After Clear the index is -1, so setting 0 raises SelectedIndexChanged.
        boxDiagram.SelectedIndex = 0
    End Sub


    Public ShowMyMarks As Boolean
    Public curveWidth As Double = 1



    Public Sub selectDesignSection(dsIndex As Integer)


        For Each itm As ListViewItem In listDesignSections.Items

            ' Tag is an Object, so this compare is late-bound; at most the matching sections stay
            ' checked, and none if no Tag matches.
            If itm.Tag = dsIndex Then
                itm.Checked = True
            Else
                itm.Checked = False
            End If

        Next

        updateStages()
        updateElements()

        Exit Sub

    End Sub


    Public Sub selectStage(stIndex As Integer)
        Try

            For i As Integer = 0 To listStages.Items.Count - 1

                ' Only as many flags as listed stages are cleared; with more than 11 stages, or
                ' stIndex outside 0 to 10, the index error is swallowed below and updateStages is
                ' skipped.
                stCheck(i) = False

            Next

            stCheck(stIndex) = True

            updateStages()
        Catch ex As Exception

        End Try

    End Sub


    Public Sub selectElement(elIndex As Integer)

        For i As Integer = 0 To listElements.Items.Count - 1

            ' Elements are picked by list position, not by Tag as design sections are.
            If elIndex = i Then

                listElements.Items(i).Checked = True
            Else
                listElements.Items(i).Checked = False
            End If
        Next

        Exit Sub
    End Sub

End Class
End Namespace
