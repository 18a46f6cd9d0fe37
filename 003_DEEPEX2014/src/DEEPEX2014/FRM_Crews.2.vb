' Edits a working copy of the crew team in a modal dialog. The second constructor resolves the
' section, sets units and grid, copies TEAM into MyT, fills the crew tree, hides two tabs and then
' blocks in ShowDialog. Once the dialog closes, getVALS1 decides whether the caller's cost flag is
' raised. The first constructor only builds the form and hands it to AddControlFormToXml.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_Crews
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_ProjectManagement
Imports DEEPEX2014.MOD_Localization

Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class FRM_Crews
    Inherits System.Windows.Forms.Form

    Dim nGEN As Integer = -1
    Dim nSUB As Integer = -1
    Dim nCREW As Integer = -1
    ''' <summary>
    ''' Read only after ShowDialog returns; while False, the caller's GetToCost is left unchanged.
    ''' </summary>
    Dim getVALS1 As Boolean = False
    Dim DIVchar As String = "~"

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByVal nI As Integer, ByVal nSUB1 As Integer, ByRef GetToCost As Boolean, ByVal nSectionCur1 As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        nSectionCur = nSectionCur1
        ' Overwrites the passed index, so every later call uses the GetMyDSparent result.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        UpdateMyUNITS(Project3D.GeneralInfo.UnitSystem)
        SetDataTableGrid()
        CopyConstructionTeam(TEAM, MyT)
        Try
            UpdateEFFOptions(MyT)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Call UpdateTreeWcrews(MyT, Me.TREE_CREWS)
        TabControl1.TabPages.Remove(TAB_EFF)
        TabControl1.TabPages.Remove(TAB_NOTES)
        ShowDialog()
        ' Both conditions are needed, so nI = -1 never raises GetToCost; being ByRef, True reaches
        ' the caller.
        If getVALS1 And nI > -1 Then
            GetToCost = True
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
