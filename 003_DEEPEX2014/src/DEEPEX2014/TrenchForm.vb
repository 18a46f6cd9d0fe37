' Provides a modal dialog for editing a list of slurry trench analysis cases, shown as "Case n"
' entries in LST. The dialog works on its own array, MySLcomb, filled from the shared SLcomb
' through Copy, and passes it back through Copy only when OK is pressed. When a case is selected,
' UpdateFromSLCOMB pushes its values into the controls. Each text box has a Validating handler
' that rejects bad input or offers a typical value, then a Validated handler that stores the
' accepted number in the selected case. Check boxes and combo boxes write to that same case
' directly.
Namespace DEEPEX2014



Public Class TrenchForm
    ''' <summary>
    ''' Working set of cases; index i matches LST item "Case i", and every handler uses
    ''' LST.SelectedIndex to choose which element to change.
    ''' </summary>
    Private MySLcomb() As SlurryCombination
    Private MyCurrentComb As Integer

    Dim MyCellX As Integer = 0
    Dim MyCellY As Integer = 0
    Dim MyNcombs As Integer = nSlurryCombs

    ''' <summary>
    ''' Builds the form without showing it and passes the form, the XML document and the node to
    ''' AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Loads the design sections and any existing cases, then calls ShowDialog, so this constructor
    ''' does not return until the dialog closes.
    ''' </summary>
    Public Sub New(ByVal nDES As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Unit captions follow the project's unit system; the text boxes below are read in these
        ' units.
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        LAB_G1.Text = Project3D.GeneralInfo.UnitDS

        LAB_qS1.Text = Project3D.GeneralInfo.UnitS

        Label2.Text = Project3D.GeneralInfo.UnitL

        Dim i As Integer
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            ' Each item's position equals the design section index, so a case's DSindex can be
            ' used directly as CBX_DS.SelectedIndex.
            CBX_DS.Items.Add(CStr(i) + ": " + Project3D.DesignSections(i).Name)
        Next


        Dim nD As Integer
        Dim MyN As Integer


        Dim mycomb As New SlurryCombination

        ' The dialog edits MySLcomb, not SLcomb, so Cancel can simply close the form and leave
        ' SLcomb untouched.
        mycomb.Copy(SLcomb, MySLcomb)

        ' With no cases there is nothing to edit, so the tab page and delete button stay disabled
        ' until RBTN_New1 adds one.
        If SLcomb Is Nothing = True Then
            Tab1.Enabled = False
            RBTN_Delete1.Enabled = False

        Else


        End If

        If SLcomb Is Nothing = True Then
        Else

            Dim MaxIndex As Integer = SLcomb.GetUpperBound(0)
            For i = 0 To MaxIndex
                LST.Items.Add("Case " + CStr(i))
            Next
            ' Setting the index raises LST_SelectedIndexChanged, which fills the controls from
            ' case 0 before the dialog appears.
            LST.SelectedIndex = 0

            Tab1.Enabled = True
        End If

        Me.ShowDialog()


    End Sub



    ''' <summary>
    ''' Localization failures are swallowed, so the form still opens with its designer texts.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies one case into the controls. CBX_DS is set first because its change handler rebuilds
    ''' the stage and wall lists; the stage and wall indexes set afterwards must fit within those
    ''' rebuilt lists.
    ''' </summary>
    Private Sub UpdateFromSLCOMB(ByVal MyComb As SlurryCombination)


        CBX_DS.SelectedIndex = MyComb.DSindex
        CBX_Stages.SelectedIndex = MyComb.MyStage
        CBX_Windex.SelectedIndex = MyComb.Windex

        TXT_Ls.Text = CStr(MyComb.Ls)
        TXT_W.Text = CStr(MyComb.W)
        TXT_D.Text = CStr(MyComb.Dtrench)
        TXT_Dsl.Text = CStr(MyComb.Dslurry)
        TXT_Gsl.Text = CStr(MyComb.Gsl)
        TXT_Cred.Text = CStr(MyComb.Cred)
        TXT_W.Text = CStr(MyComb.W)
        TXT_mesh.Text = CStr(MyComb.MyMesh)
        TXT_qS.Text = CStr(MyComb.q)
        TXTaMinus.Text = CStr(MyComb.StartAminus)
        TXTaplus.Text = CStr(MyComb.StartAplus)

        If MyComb.UseFSNoWater = False Then
            CHK_UseFS_NoWater.Checked = False
        Else
            CHK_UseFS_NoWater.Checked = True
        End If

        If MyComb.IntelligentSearch = True Then
            CHKuseIsearch.Checked = True
        Else
            CHKuseIsearch.Checked = False
        End If
        If MyComb.UseCustomQ = True Then
            CHK_UseLq.Checked = True
        Else
            CHK_UseLq.Checked = False
        End If
        If MyComb.UseActive2D = True Then
            CHK_Active.Checked = True
        Else
            CHK_Active.Checked = False
        End If
        CHK_VerticalWedge.Checked = MyComb.UseVerticalSlices
        CHK_FluidSliceFriction.Checked = MyComb.IncludeFluidFriction
        BTN_Color.BackColor = MyComb.MyColor
    End Sub
    ''' <summary>
    ''' Late-bound on sender.Text, so any control with a Text property works. Errors are reported by
    ''' throwing, and the calling Validating handler turns the message into an ErrorProvider entry.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        'Check for positive numbers
        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")
        End If
        Dim lValue As Long
        Dim Value As String = sender.Text
        Dim isNum As Boolean = IsNumeric(Value)
        If Not isNum Then
            Throw New System.Exception("Enter a numeric value")
        End If
        If isNum Then
            ' Values too large for a Long throw and show as a field error; the sign test keeps the
            ' fraction, so -0.4 is rejected.
            lValue = CLng(sender.Text)
            If CDbl(sender.Text) < 0 Then
                Throw New System.Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, this accepts negatives and turns an empty field into "0"
    ''' instead of rejecting it, so an empty box is accepted with the value 0.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else

            Dim Value As String = sender.Text
            Dim isNum As Boolean = IsNumeric(Value)
            If Not isNum Then
                Throw New System.Exception("Enter a numeric value")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only after TXT_LS_Validating has not cancelled, so the text is known to be numeric;
    ''' with nothing selected in LST the value goes to case 0.
    ''' </summary>
    Private Sub TXT_LS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ls.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myLS As Double = CDbl(sender.Text)
        MySLcomb(i).Ls = myLS
    End Sub
    ''' <summary>
    ''' Defaults are for UnitSystem 0 or 1; UnitSystem 2 and above switch to 1.5–9 with a suggestion
    ''' of 6. For example, 12 in that system is outside 1.5–9, so the user is asked whether to use 6
    ''' instead.
    ''' </summary>
    Private Sub TXT_LS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ls.Validating

        Dim MyText As String = sender.text

        Dim LSa As Double = 5
        Dim LSb As Double = 25
        Dim LSc As Double = 18


        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            LSa = 1.5
            LSb = 9
            LSc = 6

        End If

        Try
            ValidatePositiveNumber(sender)

            MyText = sender.Text
            Dim myLS As Double = CDbl(MyText)

            If myLS < LSa Or myLS > LSb Then
                Dim mymsgstr As String = "WARNING: Typical panel lengths Ls between " + CStr(LSa) + " and " + CStr(LSb) + " " + Project3D.GeneralInfo.UnitL + "."
                mymsgstr += vbCrLf + "Do you want to use a panel length of " + CStr(LSc) + " " + Project3D.GeneralInfo.UnitL + "?"
                Dim mysaving As Integer = MsgBox(mymsgstr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    ' Assigning the Double to Text through late binding stores its string form,
                    ' which TXT_LS_Validated then reads back.
                    sender.Text = LSc

                End If

            End If
        Catch ex As Exception
            ' Cancelling keeps focus in the box, so the Validated handler does not store the bad
            ' value.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    Private Sub TXT_W_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_W.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myW As Double = CDbl(sender.Text)

        MySLcomb(i).W = myW

    End Sub
    ''' <summary>
    ''' Same pattern as the panel length: the range 1–5 with a suggestion of 2.5 becomes 0.3–1.5
    ''' with 0.75 for UnitSystem 2 and above. Entering 0.5 in the lower systems triggers the prompt.
    ''' </summary>
    Private Sub TXT_W_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_W.Validating
        Dim MyText As String = sender.text

        Dim WIa As Double = 1
        Dim WIb As Double = 5
        Dim WIc As Double = 2.5

        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            WIa = 0.3
            WIb = 1.5
            WIc = 0.75
        End If


        Try

            ValidatePositiveNumber(sender)

            MyText = sender.Text

            ' MyText is a String compared with Doubles, so the text is converted to a number for
            ' each comparison.
            If MyText < WIa Or MyText > WIb Then
                Dim mymsgstr As String = "WARNING: Typical panel widths between " + CStr(WIa) + " and " + CStr(WIb) + " " + Project3D.GeneralInfo.UnitL + ". "
                mymsgstr += vbCrLf + "Do you want to use panel width of " + CStr(WIc) + " " + Project3D.GeneralInfo.UnitL + "?"
                Dim mysaving As Integer = MsgBox(mymsgstr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = WIc
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Gsl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Gsl.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myGsl As Double = CDbl(sender.Text)

        MySLcomb(i).Gsl = myGsl
    End Sub
    ''' <summary>
    ''' The typical unit weight range 50–80 with a suggestion of 68 is scaled into the project's
    ''' units when UnitSystem is above 1.
    ''' </summary>
    Private Sub TXT_Gsl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Gsl.Validating
        Dim MyText As String = sender.text

        Dim GSLA As Double = 50
        Dim GSLB As Double = 80

        Dim mysaving As Integer
        Dim mymsgstr As String
        Dim GSLC As Double = 68
        Try

            ValidatePositiveNumber(sender)
            MyText = sender.Text

            If Project3D.GeneralInfo.UnitSystem > 1 Then
                ' Each bound is multiplied by the ratio of conversion factor g for entry 0 to that
                ' for entry UnitSystem-1, then rounded to one decimal for display.
                GSLA *= UnitConvert(0).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g
                GSLB *= UnitConvert(0).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g

                GSLA = Math.Round(GSLA, 1)
                GSLB = Math.Round(GSLB, 1)

                GSLC *= UnitConvert(0).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g
                GSLC = Math.Round(GSLC, 1)

            End If


            If MyText < GSLA Or MyText > GSLB Then
                mymsgstr = "WARNING: Typical slurry unit weights between " + CStr(GSLA) + " and " + CStr(GSLB) + " " + Project3D.GeneralInfo.UnitDS + "."
                mymsgstr += vbCrLf + "Do you want to use a typical slurry weight of " + CStr(GSLC) + " " + Project3D.GeneralInfo.UnitDS + "?"

                mysaving = MsgBox(mymsgstr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = GSLC
                End If

            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_D_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myDtr As Double = CDbl(sender.Text)
        MySLcomb(i).Dtrench = myDtr
    End Sub
    ''' <summary>
    ''' The depth limits 5–300 are not scaled by unit system. The suggestion is the nearer bound, so
    ''' 400 offers 300 and 2 offers 5.
    ''' </summary>
    Private Sub TXT_D_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating
        Dim MyText As String = sender.text
        Dim DA As Double = 5
        Dim DB As Double = 300
        Try
            ValidatePositiveNumber(sender)
            MyText = sender.Text

            If MyText < DA Or MyText > DB Then
                Dim mymsgstr As String = "WARNING: Typical panel depths between " + CStr(DA) + " and " + CStr(DB) + " " + Project3D.GeneralInfo.UnitL + "."
                ' Clamping MyText turns the out-of-range entry into the offered value, so the Yes
                ' branch can write it back unchanged.
                If MyText < DA Then
                    MyText = CStr(DA)
                End If
                If MyText > DB Then
                    MyText = CStr(DB)
                End If
                mymsgstr += vbCrLf + "Do you want to use a panel depth of " + MyText + " ft?"
                Dim mysaving As Integer = MsgBox(mymsgstr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = MyText
                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Dsl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Dsl.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myDs As Double = CDbl(sender.Text)
        MySLcomb(i).Dslurry = myDs
    End Sub
    ''' <summary>
    ''' Slurry depth accepts up to 8 and suggests the nearer bound; for example, 10 leads to an
    ''' offer of 8.
    ''' </summary>
    Private Sub TXT_Dsl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Dsl.Validating
        Dim MyText As String = sender.text
        Dim SLa As Double = -20
        Dim SLb As Double = 8
        Try
            ValidatePositiveNumber(sender)
            MyText = sender.Text

            If MyText < SLa Or MyText > SLb Then
                Dim mymsgstr As String = "WARNING: Typical slurry depths between " + CStr(SLa) + " and " + CStr(SLb) + " " + Project3D.GeneralInfo.UnitL + "."
                If MyText < SLa Then
                    MyText = CStr(SLa)
                End If
                If MyText > SLb Then
                    MyText = CStr(SLb)
                End If
                mymsgstr += vbCrLf + "Do you want to use a slurry depth of " + MyText + " ft?"
                Dim mysaving As Integer = MsgBox(mymsgstr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = MyText
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_Cred_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cred.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myRcred As Double = CDbl(sender.Text)
        MySLcomb(i).Cred = myRcred
    End Sub
    ''' <summary>
    ''' Side cohesion reduction is a percentage. Values outside 0–100 are hard errors, while values
    ''' outside 10–50 only prompt; 80 offers 50 and 5 offers 10.
    ''' </summary>
    Private Sub TXT_Cred_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Cred.Validating
        Dim MyText As String = sender.text
        Dim a As Double = 10
        Dim b As Double = 50
        Try
            ValidatePositiveNumber(sender)
            MyText = sender.Text

            If MyText < 0 Then
                Throw New System.Exception("Side cohesion reduction must be greater/equal than 0%")
            End If
            If MyText > 100 Then
                Throw New System.Exception("Side cohesion reduction must be smaller/equal than 100%")
            End If

            If MyText < a Or MyText > b Then
                Dim MymsgStr As String = "WARNING: Typical side cohesion reduction Rc-side between " + CStr(a) + " and " + CStr(b) + " %."
                If MyText < a Then
                    MyText = CStr(a)
                End If
                If MyText > b Then
                    MyText = CStr(b)
                End If
                MymsgStr += vbCrLf + "Do you want to use Rc-side= " + MyText + " %?"
                Dim mysaving As Integer = MsgBox(MymsgStr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = MyText
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' A floor of 0.05 is stored even if the user entered 0, because MyMesh is later a divisor when
    ''' nD = Ls / MyMesh is computed.
    ''' </summary>
    Private Sub TXT_mesh_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_mesh.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim mymesh As Double = CDbl(sender.Text)
        mymesh = Math.Max(mymesh, 0.05)
        MySLcomb(i).MyMesh = mymesh
    End Sub
    ''' <summary>
    ''' The mesh has no typical range, only the positive number check.
    ''' </summary>
    Private Sub TXT_mesh_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_mesh.Validating
        Dim MyText As String = sender.text

        Try
            ValidatePositiveNumber(sender)
            MyText = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_qS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_qS.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myq As Double = CDbl(sender.Text)
        MySLcomb(i).q = myq
    End Sub
    ''' <summary>
    ''' Surcharge may be zero, and an empty box becomes "0". The range is 0–8 for UnitSystem 0 or 1
    ''' and 0–100 otherwise. The offered value is the fixed q (1 or 20), not the clamped text, so
    ''' 150 in UnitSystem 2 offers 20.
    ''' </summary>
    Private Sub TXT_qS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_qS.Validating
        Dim MyText As String = sender.text
        Dim a As Double = 0
        Dim b As Double = 8
        Dim q As Double = 1
        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            q = 20
            b = 100
        End If

        Try
            ValidateNumber(sender)
            MyText = sender.Text

            If MyText < a Or MyText > b Then
                Dim MymsgStr As String = "WARNING: Typical surcharge between " + CStr(a) + " and " + CStr(b) + " " + Project3D.GeneralInfo.UnitS + "."
                If MyText < a Then
                    MyText = CStr(a)
                End If
                If MyText > b Then
                    MyText = CStr(b)
                End If
                MymsgStr += vbCrLf + "Do you want to use a surcharge of " + CStr(q) + " " + Project3D.GeneralInfo.UnitS + "?"
                Dim mysaving As Integer = MsgBox(MymsgStr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = q
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Aminus_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTaMinus.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myA As Double = CDbl(sender.Text)
        MySLcomb(i).StartAminus = myA
    End Sub
    ''' <summary>
    ''' Start angle: negatives pass ValidateNumber but fall outside 0–20, so -5 leads to an offer of
    ''' 8 degrees.
    ''' </summary>
    Private Sub TXT_Aminus_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTaMinus.Validating
        Dim MyText As String = sender.text
        Dim A As Double = 0
        Dim B As Double = 20
        Dim C As Double = 8
        Try
            ValidateNumber(sender)
            MyText = sender.Text

            If MyText < A Or MyText > B Then
                Dim MymsgStr As String = "WARNING: Typical angle between " + CStr(A) + " and " + CStr(B) + " deg."
                If MyText < A Then
                    MyText = CStr(A)
                End If
                If MyText > B Then
                    MyText = CStr(B)
                End If
                MymsgStr += vbCrLf + "Do you want to use an angle " + CStr(C) + " deg?"
                Dim mysaving As Integer = MsgBox(MymsgStr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = C
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Aplus_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTaplus.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Math.Max(LST.SelectedIndex, 0)
        Dim myA As Double = CDbl(sender.Text)
        MySLcomb(i).StartAplus = myA
    End Sub
    ''' <summary>
    ''' Same rules as TXT_Aminus_Validating, applied to the plus-side start angle.
    ''' </summary>
    Private Sub TXT_Aplus_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTaplus.Validating
        Dim MyText As String = sender.text
        Dim A As Double = 0
        Dim B As Double = 20
        Dim C As Double = 8
        Try
            ValidateNumber(sender)
            MyText = sender.Text

            If MyText < A Or MyText > B Then
                Dim MymsgStr As String = "WARNING: Typical angle between " + CStr(A) + " and " + CStr(B) + " deg."
                If MyText < A Then
                    MyText = CStr(A)
                End If
                If MyText > B Then
                    MyText = CStr(B)
                End If
                MymsgStr += vbCrLf + "Do you want to use an angle " + CStr(C) + " deg?"
                Dim mysaving As Integer = MsgBox(MymsgStr, MsgBoxStyle.YesNo)
                If mysaving = vbYes Then
                    sender.Text = C
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' NewAnalysesAdded is only declared, so it stays False. Whether to prompt depends on whether
    ''' case 0 is already marked calculated.
    ''' </summary>
    Private Sub BTNok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNok.Click
        Dim NewAnalysesAdded As Boolean

        If SLcomb Is Nothing = True Then
        Else
        End If

        Dim i As Integer
        Dim Smesh As Integer = TXT_mesh.Text
        Dim myComb As New MOD_SlurryTrench.SlurryCombination
        Dim MyMsgStr As String

        ' Confirming clears the calculated flag on every case before the copy-back. Answering No
        ' skips Copy, so the form closes and SLcomb keeps its previous cases.
        If NewAnalysesAdded = False AndAlso MySLcomb IsNot Nothing AndAlso MySLcomb(0).SLcombIsCalculated = True Then
            MyMsgStr = "This will reset the calculated combinations." + vbCrLf
            MyMsgStr += "Do you want to proceed?"
            If MsgBox(MyMsgStr, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim MaxIndex As Integer = MySLcomb.GetUpperBound(0)
                For i = 0 To MaxIndex
                    MySLcomb(i).SLcombIsCalculated = False
                Next
                myComb.Copy(MySLcomb, SLcomb)
            End If
        Else
            myComb.Copy(MySLcomb, SLcomb)
        End If

        ' Dispose closes the modal form, which lets the ShowDialog call in the constructor return.
        Me.Dispose()
    End Sub

    Private Sub BTNcancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Builds a case straight from the controls rather than from MySLcomb. It zeroes the sv fields
    ''' and Qindex, derives nD from Ls and MyMesh (for example, Ls 18 with mesh 0.5 gives nD 36),
    ''' and then calls SetTrenchElevations for the chosen design section and stage.
    ''' </summary>
    Private Sub GetSlurryCombs(ByRef MyComb As SlurryCombination, ByRef P3 As Project3D_Deep)
        MyComb.DSindex = CBX_DS.SelectedIndex
        MyComb.MyStage = CBX_Stages.SelectedIndex
        MyComb.Windex = CBX_Windex.SelectedIndex
        MyComb.MyMesh = CDbl(TXT_mesh.Text)

        MyComb.Ls = CDbl(TXT_Ls.Text)
        MyComb.q = CDbl(TXT_qS.Text)
        MyComb.Qindex = 0
        MyComb.svf = 0
        MyComb.svc = 0


        MyComb.svG = 0
        MyComb.svGSL = 0
        MyComb.svW = 0
        MyComb.svDslurry = 0
        MyComb.Dtrench = CDbl(TXT_D.Text)
        MyComb.Dslurry = CDbl(TXT_Dsl.Text)
        MyComb.Gsl = CDbl(TXT_Gsl.Text)
        MyComb.Cred = CDbl(TXT_Cred.Text)
        MyComb.W = CDbl(TXT_W.Text)

        MyComb.UseCustomQ = CHK_UseLq.Checked
        MyComb.IntelligentSearch = CHKuseIsearch.Checked
        MyComb.StartAminus = CDbl(TXTaMinus.Text)
        MyComb.StartAplus = CDbl(TXTaplus.Text)

        MyComb.UseActive2D = CHK_Active.Checked

        ' CInt rounds to the nearest integer, with halves going to the even number, so 18 / 0.4 =
        ' 45 and 10 / 0.4 = 25.
        MyComb.nD = CInt(MyComb.Ls / MyComb.MyMesh)
        MyComb.UseFSNoWater = CHK_UseFS_NoWater.Checked
        MyComb.UseVerticalSlices = CHK_VerticalWedge.Checked

        MyComb.UseVerticalSlices = CHK_VerticalWedge.Checked
        MyComb.IncludeFluidFriction = CHK_FluidSliceFriction.Checked
        MyComb.SetTrenchElevations(MyComb, MyComb.MyStage, MyComb.nD, Project3D.DesignSections(MyComb.DSindex), MyComb.MyStage, 0, P3)


    End Sub


    Private Sub BTNdelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Refills the stage and wall lists for the chosen design section, then limits the selected
    ''' case's stage and wall to what that section offers.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_DS.SelectedIndexChanged
        Try

            Dim i As Integer
            Dim DSi As Integer
            Dim myDSi As Integer

            DSi = CBX_DS.SelectedIndex

            myDSi = CBX_DS.SelectedIndex
            CBX_Stages.Items.Clear()
            ' The loop runs from 0 to GetNumberOfStages inclusive, so it adds one more item than
            ' that count. Stage names are always taken from Staging(0).
            For i = 0 To Project3D.DesignSections(DSi).GetNumberOfStages()
                CBX_Stages.Items.Add(CStr(i) + ": " + Project3D.DesignSections(DSi).Staging(0).S(i).Name)
            Next

            CBX_Windex.Items.Clear()
            ' Wall names come from the Staging entry with the same index, one per value from 0 to
            ' GetNumberOfWalls.
            For i = 0 To Project3D.DesignSections(DSi).GetNumberOfWalls()
                CBX_Windex.Items.Add(CStr(i) + ": " + Project3D.DesignSections(DSi).Staging(i).MyWall.Name)
            Next


            ' From here DSi holds the case index, while myDSi keeps the design section index.
            DSi = LST.SelectedIndex

            If DSi < 0 Then
                Exit Sub
            End If

            ' Limits the stored index to the new list. For example, a case on stage 5 moved to a
            ' section where GetNumberOfStages is 3 becomes stage 3, so setting SelectedIndex does
            ' not fail.
            MySLcomb(DSi).MyStage = Math.Min(MySLcomb(DSi).MyStage, Project3D.DesignSections(myDSi).GetNumberOfStages())
            CBX_Stages.SelectedIndex = MySLcomb(DSi).MyStage

            MySLcomb(DSi).Windex = Math.Min(MySLcomb(DSi).Windex, Project3D.DesignSections(myDSi).GetNumberOfWalls())
            CBX_Windex.SelectedIndex = MySLcomb(DSi).Windex

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted is raised only by user action, not when UpdateFromSLCOMB sets the
    ''' index in code. DSindex therefore changes only when the user picks a different section.
    ''' </summary>
    Private Sub CBX_DS_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_DS.SelectionChangeCommitted
        Try

            Dim DSi As Integer
            DSi = CBX_DS.SelectedIndex

            Dim i As Integer
            i = LST.SelectedIndex

            If i < 0 Then
                Exit Sub
            End If
            MySLcomb(i).DSindex = DSi

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Adds a case at index j, where j is 0 for an empty set or otherwise one past the last index.
    ''' ReDim Preserve grows the array by one while keeping the existing cases.
    ''' </summary>
    Private Sub RBTN_New1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click

        Dim j As Integer
        If MySLcomb Is Nothing Then
            j = 0
        Else
            j = MySLcomb.GetUpperBound(0) + 1
        End If

        Tab1.Enabled = True
        RBTN_Delete1.Enabled = True

        ReDim Preserve MySLcomb(j)
        MySLcomb(j) = New MOD_SlurryTrench.SlurryCombination
        ' The new case is reset against design section 0, stage 0, wall 0.
        MySLcomb(j).ResetSlurryCombination(MySLcomb(j), Project3D.DesignSections(0), 0, 0, Project3D)

        If j > 0 Then

        End If

        LST.Items.Add("Case " + CStr(j))
        ' Selecting the new item raises LST_SelectedIndexChanged, which already fills the
        ' controls; the explicit call below does the same again.
        LST.SelectedIndex = j


        UpdateFromSLCOMB(MySLcomb(j))

    End Sub

    ''' <summary>
    ''' The check box handlers write immediately, without waiting for a Validated event, and use the
    ''' selected index directly.
    ''' </summary>
    Private Sub CHKuseIsearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKuseIsearch.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).IntelligentSearch = CHKuseIsearch.Checked
    End Sub

    Private Sub CHK_Active_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Active.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).UseActive2D = sender.Checked
    End Sub

    Private Sub CHK_VerticalWedge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_VerticalWedge.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).UseVerticalSlices = sender.Checked

    End Sub

    Private Sub CHK_FluidSliceFriction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_FluidSliceFriction.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).IncludeFluidFriction = sender.Checked
    End Sub

    Private Sub CHK_UseFS_NoWater_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseFS_NoWater.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).UseFSNoWater = sender.Checked
    End Sub

    ''' <summary>
    ''' The index is -1 while items are being removed, and the early exit keeps MySLcomb from being
    ''' indexed with it.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST.SelectedIndexChanged
        Try

            Dim j As Integer = LST.SelectedIndex
            If j < 0 Then
                Exit Sub
            End If
            UpdateFromSLCOMB(MySLcomb(j))

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Stage and wall choices are stored only when their combo box loses focus after validation;
    ''' errors, including having no selected case, are ignored.
    ''' </summary>
    Private Sub CBX_Stages_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Stages.Validated
        Try

            Dim j As Integer = LST.SelectedIndex
            MySLcomb(j).MyStage = CBX_Stages.SelectedIndex

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CBX_Wall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Windex.Validated

        Try

            Dim j As Integer = LST.SelectedIndex
            MySLcomb(j).Windex = CBX_Windex.SelectedIndex

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_UseLq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseLq.Click
        Dim j As Integer = LST.SelectedIndex
        MySLcomb(j).UseCustomQ = sender.Checked
    End Sub

    ''' <summary>
    ''' After EraseComb, the list item is removed as well so LST keeps matching MySLcomb. MySLcomb
    ''' being Nothing is how the form detects that no cases remain.
    ''' </summary>
    Private Sub RBTN_Delete1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Try

            Dim j As Integer = LST.SelectedIndex
            Dim comb_i As New MOD_SlurryTrench.SlurryCombination

            comb_i.EraseComb(MySLcomb, j)

            LST.Items.RemoveAt(j)


            If MySLcomb Is Nothing = True Then
                Tab1.Enabled = False
                RBTN_Delete1.Enabled = False
            Else
                ' Selecting case 0 reloads the controls, because the deleted case's values are
                ' still shown.
                LST.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The colour dialog starts from the current button colour, and the button colour is stored in
    ''' the selected case.
    ''' </summary>
    Private Sub BTN_Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Color.Click
        Dim dlg As New ColorDialog
        Dim j As Integer = LST.SelectedIndex
        Try
            dlg.AllowFullOpen = False
            dlg.ShowHelp = True
            dlg.Color = BTN_Color.BackColor
            dlg.ShowDialog()
            BTN_Color.BackColor = dlg.Color
            MySLcomb(j).MyColor = BTN_Color.BackColor

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set while the dialog is open and cleared again once the form is hidden.
    ''' </summary>
    Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
