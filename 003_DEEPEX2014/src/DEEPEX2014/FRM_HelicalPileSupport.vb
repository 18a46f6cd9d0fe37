' Holds the designer-declared controls of a Windows Forms dialog and the fields it keeps between
' events for one Helical_Pile, among them X and Z bounds, indices, a drawing helper and a
' connector list.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rotation As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Connectors As System.Windows.Forms.Button

#Region "Global Declaration"

    Public GetValues As Boolean
    Private MySP As Helical_Pile
    Private MySPTemp As Helical_Pile
    Private MyP1 As Point
    Private MySPIndex As Integer
    Private MyInitPileType As Integer
    Private MyXmin As Double
    Private MyXmax As Double
    Private MyZmin As Double
    Private MyZmax As Double
    Private tempMatType As Integer
    Private tempMatIndex As Integer
    Private nSectionCur As Integer
    Private MyStage1 As Integer
    Private MySPindexNew As Integer
    Private PileGraphics As GraphicsPerformer
    ''' <summary>
    ''' Fixed integer codes, 0 named helical and 1 named not helical; being Const they cannot change
    ''' at run time.
    ''' </summary>
    Const Const_Ishelical As Integer = 0
    Const Const_IsNotHelical As Integer = 1
    Private enableChanges As Boolean
#End Region
    ''' <summary>
    ''' This list sits outside the Global Declaration region and is Nothing until something assigns
    ''' it.
    ''' </summary>
    Private LC As List(Of ElementConnector)

End Class
End Namespace
