' Declares, within a partial Windows Forms class, event-enabled Elegant.Ui button and drop-down
' control fields.
Imports System.Windows.Forms


Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form


        Private WithEvents BTN_EraseAllSteelSections As Elegant.Ui.Button
    Private WithEvents Button2 As Elegant.Ui.Button
    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class handle this control's events through Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents DRP_Type As Elegant.Ui.DropDown
End Class
End Namespace
