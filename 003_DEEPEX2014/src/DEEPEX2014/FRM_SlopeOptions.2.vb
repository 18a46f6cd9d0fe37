' Builds the slope options dialog in one of two ways. The XML constructor only registers the
' form's controls with the given document and node. The other two constructors fill the form from
' SL, using units from the current design section, and show it modally. They copy the edited
' values back into SL only if getmyvals is true once the dialog closes.
Namespace DEEPEX2014
Partial Public Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    Public getmyvals As Boolean = False 'wird auf false gesetzt, da das Fenster standardmässig aufgeht. Es wird erst auf true gesetzt, wenn die Werte im Fenster bestätigt wurden
    ''' <summary>
    ''' This path never shows the dialog and never touches getmyvals.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef SL As Object, ByRef nSectionCur1 As Object)
        InitializeComponent()
        InitFormLocale()
        LAB_L30.Visible = True
        TXT_CrackD.Visible = True
        LAB_CrackD.Visible = True

        ' The automatic tab is removed in both dialog constructors.
        If TabControl1.TabPages.Contains(TAB_Auto) Then
            TabControl1.TabPages.Remove(TAB_Auto)
        End If
        nSectionCur = nSectionCur1
        With Project3D
            Update_UnitsSlope(.DesignSections(nDesignSection).MyInfo)
        End With
        Update_SlopeForm(SL)
        ' ShowDialog blocks, so SL is read before it and written only after the form closes.
        ShowDialog()
        If getmyvals = True Then
            Get_SlopeForm(SL)
        End If

    End Sub
    Public Sub New(ByRef SL As Object, ByRef nSectionCur1 As Object, ByRef ActiveTabInt As Object)
        InitializeComponent()
        InitFormLocale()
        LAB_L30.Visible = True
        TXT_CrackD.Visible = True
        LAB_CrackD.Visible = True

        nSectionCur = nSectionCur1

        If TabControl1.TabPages.Contains(TAB_Auto) Then
            TabControl1.TabPages.Remove(TAB_Auto)
        End If
        With Project3D
            Update_UnitsSlope(.DesignSections(nDesignSection).MyInfo)
        End With
        Update_SlopeForm(SL)
        ' ActiveTabInt indexes the remaining pages, counted after TAB_Auto was removed.
        TabControl1.SelectedIndex = ActiveTabInt
        ShowDialog()
        If getmyvals = True Then
            Get_SlopeForm(SL)
        End If

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
