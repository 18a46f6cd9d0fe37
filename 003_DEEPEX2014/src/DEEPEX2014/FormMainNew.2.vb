Imports System.Windows.Forms
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModDrawingFunctions
Imports DEEPEX2014.MOD_3D_Project
Imports MOD_SubwayAlignment
Imports MOD_Profiler
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_PARATIE
Imports ModBorings
Imports DEEPEX2014.MOD_PrescribedConditions
Imports DEEPEX2014.MOD_Tunnels
Imports Microsoft.VisualBasic.Devices
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.ModSupports
Imports DEEPEX2014.MOD_XY_AXIS
Imports MOD_Supports


Imports MOD_SlopeStabl
Imports DEEPEX2014.MOD_SoilReinforcement
Imports DEEPEX2014.MOD_HeelBlocks
Imports DEEPEX2014.MOD_WaleBeams
Imports DEEPEX2014.MOD_GenericAreaStrip
Imports System.ComponentModel
Imports Clipper2Lib
Imports DEEPEX2014.MOD_RockBolts
Imports DEEPEX2014.MOD_SurfaceApertures
Imports DEEPEX2014.MOD_FDM
Imports DEEPEX2014.MOD_ApertureShear
Imports System.Threading
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.Json
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.GeotechnicalInitialStates


Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits UserControl


#Region "VARS"

    Private ClickOnFormFlag As Boolean
    Dim Xo As Integer = 60                  'For Meters to screen conversion the center value of x axis of screen in meters 'margin of paper width used (from 0 to PW in meters)
    Dim Zo As Integer = 60                  'For Meters to screen conversion the center value of y axis of screen in meters 'margin of paper height used (from 0 to PH in meters)
    ''' <summary>
    ''' The selection mode starts as topography and stays that way until the user picks another mode
    ''' from the menus.
    ''' </summary>
    Dim ZB_Tlb As Int32 = SEL_ITEM_TOPOGRAPH      'which mouse selection was activated, the selected default tab until he changes it in menus
    Dim SCLLOAD As Double = 20              'Distance in meters between custom defined distributed load vectors (arrows), is set in case of drawing of scaled load
    Dim SCLLOADx As Double = 40             'Distance in meters between custom defined Multiple Point Loads (arrows)
    Dim SCLlineLoad As Double = 20          'Here, we set the distance between the lineLoad vectors (arrows).
    ''' <summary>
    ''' Zero means no point has been placed yet. Objects defined by two clicks read this to tell the
    ''' first click from the second.
    ''' </summary>
    Dim ClickIs As Int32 = 0                'Specifies the first or the second click of user to define objects

    Dim ButtonIsLeft As Boolean = False     'Checks which mouse button is triggered (left or right) 'right button needed for start-end selections
    Dim ButtonIsRight As Boolean = False    'Checks which mouse roller is triggered (middle up down) 'for zooming purposes  ZOOM_MSROLL
    Dim UserDoubleClick As Boolean = False    'Checks if user made a double click for activating autosave or smth else (Changes in AutoSave Time can be made only with DOUBLE CLICK)


    Public CurrentSupportElement As Int32 = -1  'CurrentSupportElement = -1,0,1
    Public CurrentBuilding As Integer = 0
    Public CurrentItemType As Int32 = -1, CurrentItemIndex As Int32 = -1 'TOPO=0,SUPPORT=1,STRUT=2,RB=3, MSURF=4, WTR=5, FCITY=6, COLUMS=7, MRETWALL=8, RETWALL=9, BUILDING=10, FOOTING=11, NAILS=12, ANIMALS=13
    'Current pressed command 1,...
    Public CurrentGenMenuCommand As Int32 = -1
    Public UserIsPressingDeleteB As Boolean = False
    Public UpdateTabStagesNow As Boolean = True

    Public SpaceTyp As Double = 10, doNotRepaint As Boolean = False   'Typical Distance for help lines, radius of Eraise
    Public SEL_T As Integer = -1

    Private WithEvents MyTimer As New System.Windows.Forms.Timer
    Dim TimeMousePressed As Double = 0
    Dim TimeMousePressedDragLimit As Double = 300

    Dim Object_Dragging As Boolean = False


    'NEW
    Dim TempLineLoad As New MOD_LineLoads.LineLoad
    Dim TempSupport As New Support
    Dim tempSurcharge As New MOD_StripSurcharges.Surcharge
    Dim tempFooting As New MOD_Footings.Footing(False)
    Dim tempPrescribed As New PrescribedLoad
    ''' <summary>
    ''' Field initializers run before the constructor body, so Project3D must already hold at least
    ''' one design section with one stage when this control is created, or construction throws here.
    ''' </summary>
    Dim tempMomentLoad As New MomentLoad("new", 0, 0, 0, 0, Project3D.DesignSections(0).Staging(0).MyWall, Project3D)

    ''' <summary>
    ''' The unit system is read once, when the control is created; these templates keep it even if
    ''' the project's unit system changes later.
    ''' </summary>
    Dim tempSoilNail As New MOD_SlopeStabl.SoilNail(0, 0, 0, 0, -10, -5, 0, Project3D.GeneralInfo.UnitSystem)
    Dim tempSoilsNails As New List(Of MOD_SlopeStabl.SoilNail)
    Dim tempSoilR As New SoilReinforcement(0, 0, 0, 0, -10, -5, 0, 0, Project3D.GeneralInfo.UnitSystem)
    Dim tempSoilRS As New List(Of SoilReinforcement)
    Dim tempSlopeSurface As New SlidingSurface
    Dim tempSlopeSurfaceList As New List(Of SlidingSurface)

    Dim tempWaleBeam As New WaleBeam
    Dim tempHeelBlock As New HeelBlock

    Dim tempSurfaceLine As New SurfaceLine
    Dim tempStoneColumn As New MOD_StoneColumn.StoneColumn

    Public DrawDuringAutoSearch As Boolean = False
    Dim UserIsZooming As Boolean = False

    Dim coordinatesSelection As Int32 = 0
    Dim Numberstring As String = ""
    Dim comasign As Double = -1

    Dim CartesianValues As New List(Of Int32)
    Dim CartesianNumbers As New List(Of Int32)
    Dim TempSubwayLine As New SubwayAlignment


    Public SubwayZ As Double = 0, SubwayX As Double = 0, SubwayY As Double = 0
    Private alignmenttype As Int32 = 0
    Private showpoints As Boolean = False
    Private SubPoints As Int32 = 0
    Public controllpressed As Boolean = False

    Public tempTunnel As New TunnelInstance
    Public tempTunnelSec As New TunnelSection(False)


    Dim TopoConnectDetects As New List(Of MOD_NewDrawingFunctions.DetectionPath)

    Dim SkipKeyPressEvent As Boolean = False

#End Region

    'Constructor
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Elegant.Ui.RibbonLicenser.LicenseKey = "XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX"
        'Add any initialization after the InitializeComponent() call.
        MOD_Localization.AddUserControlToXml(Me, xDoc, node)


        ' Each general command gets its own Tag from 1 to 9. The number identifies the command
        ' regardless of its translated caption, so the values must stay unique.
        Gen_Act.Tag = 1
        Gen_Deact.Tag = 2
        Gen_Edit1.Tag = 3
        Gen_FromAct.Tag = 4
        Gen_FromDeact.Tag = 5
        Gen_BeforeAct.Tag = 6
        Gen_BeforeDeact.Tag = 7
        Gen_AllAct.Tag = 8
        Gen_AllDeact.Tag = 9

        ' The From, Before and All variants reuse the captions of the plain Activate and
        ' Deactivate items. Relabel Gen_Act or Gen_Deact and all the variants follow, but only
        ' when this constructor runs.
        Gen_FromAct.Text = Gen_Act.Text
        Gen_FromDeact.Text = Gen_Deact.Text
        Gen_BeforeAct.Text = Gen_Act.Text
        Gen_BeforeDeact.Text = Gen_Deact.Text
        Gen_AllAct.Text = Gen_Act.Text
        Gen_AllDeact.Text = Gen_Deact.Text

        ' This runs after the captions are copied, so any language pass it applies sees the copied
        ' text already in place.
        PassLanguageToMenus()

        ' If there are fewer tab pages than stages, TabPages(i) throws. The empty Catch then stops
        ' the renaming, and the remaining tabs keep their designer text.
        Try
            ' Stage names come from the first staging of the current design section. Tab i is
            ' named after stage i, so tabs and stages must stay in the same order.
            For i = 0 To Project3D.DesignSections(nDesignSection).Staging(0).S.Count - 1
                TBC_Stages.TabPages(i).Text = Project3D.DesignSections(nDesignSection).Staging(0).S(i).Name
            Next
        Catch ex As Exception
        End Try


    End Sub
End Class
End Namespace
