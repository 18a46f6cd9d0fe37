' Event handlers for the linings form that keep the selected wall's first diaphragm section,
' MyW1(nLST).Diaphragm(0), in step with its text boxes. Each text box has a Validating handler
' that rejects non-positive input. It also has a Validated handler that writes the value into the
' section and derives the linked dimensions from the section type (Rectangular, Circular, Tee,
' Double_Tee). It then recomputes area and inertia, optionally re-runs AutoDimensionWall, and
' calls Invalidate to repaint the form. Only index 0 of Diaphragm is edited here; other diaphragms
' are reached only through PassMultipleDiaphragmProperties, Update_DiaphragmIxx and RecalcConcIxx.
Imports System.ComponentModel


Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only after TXT_Bf_Validating passed, so the late-bound sender.Text converts to a
    ''' positive number when assigned to Bf.
    ''' </summary>
    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).Bf = sender.Text
        ' Tee sections keep the web no wider than 90% of the flange, e.g. Bf = 500 and Tw = 480
        ' gives Tw = Min(480, 450) = 450; every other type gets Tw equal to Bf.
        If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Tee Or MyW1(nLST).Diaphragm(i).Type = ConcSecType.Double_Tee Then
            MyW1(nLST).Diaphragm(i).Tw = Math.Min(MyW1(nLST).Diaphragm(i).Tw, MyW1(nLST).Diaphragm(i).Bf * 0.9)
        Else
            MyW1(nLST).Diaphragm(i).Tw = MyW1(nLST).Diaphragm(i).Bf
        End If

        ' Height and width are scaled by ConvDX before the section properties are rebuilt, so A,
        ' Ixx, Tw and Tf shown below reflect the new flange width.
        MyW1(nLST).Diaphragm(i).Update_Section_PropertiesWall(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, MyW1(nLST).Diaphragm(i).Bf * Project3D.GeneralInfo.ConvDX, True, Project3D.GeneralInfo)
        TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
        TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
        TXT_Bw.Text = CStr(MyW1(nLST).Diaphragm(i).Tw)
        TXT_tf.Text = CStr(MyW1(nLST).Diaphragm(i).Tf)

        ' AutoDimensionWall may change the wall spacings, so all the spacing boxes are refreshed
        ' from the wall afterwards.
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
            TXT_Swall.Text = CStr(MyW1(nLST).S)
            TXT_Spas.Text = CStr(MyW1(nLST).Spass)
            TXT_Swall.Text = MyW1(nLST).S
            TXT_Sact.Text = MyW1(nLST).Sact
            TXT_Swater.Text = MyW1(nLST).Swater
        End If

        'recalc forces and volume
        PassMultipleDiaphragmProperties(MyW1(nLST))

        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box and suppresses the Validated event, so a rejected
    ''' value never reaches the section; the error icon is cleared again in the Validated handler.
    ''' </summary>
    Private Sub TXT_Bf_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Web width edit: a rectangular section has Bf equal to Tw, and a Tee keeps its flange at
    ''' least 5% wider than the web, e.g. Tw = 400 and Bf = 380 gives Bf = Max(420, 380) = 420.
    ''' </summary>
    Private Sub TXT_Bw_Validated(sender As Object, e As EventArgs) Handles TXT_Bw.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).Tw = sender.Text
        If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Rectangular Then
            MyW1(nLST).Diaphragm(i).Bf = MyW1(nLST).Diaphragm(i).Tw
        End If
        If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Tee Or MyW1(nLST).Diaphragm(i).Type = ConcSecType.Double_Tee Then
            MyW1(nLST).Diaphragm(i).Bf = Math.Max(MyW1(nLST).Diaphragm(i).Tw * 1.05, MyW1(nLST).Diaphragm(i).Bf)
        End If
        MyW1(nLST).Diaphragm(i).Update_Section_PropertiesWall(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, MyW1(nLST).Diaphragm(i).Bf * Project3D.GeneralInfo.ConvDX, True, Project3D.GeneralInfo)
        TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
        TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
        TXT_Bf.Text = CStr(MyW1(nLST).Diaphragm(i).Bf)
        TXT_tf.Text = CStr(MyW1(nLST).Diaphragm(i).Tf)

        ' S and Spass are seeded from the new flange width, rounded to 2 decimals, before
        ' AutoDimensionWall runs, so the auto-dimensioning starts from that spacing.
        If CHK_AutoDimension.Checked Then
            MyW1(nLST).S = Math.Round(MyW1(nLST).Diaphragm(i).Bf * Project3D.GeneralInfo.ConvDX, 2)
            MyW1(nLST).Spass = Math.Round(MyW1(nLST).Diaphragm(i).Bf * Project3D.GeneralInfo.ConvDX, 2)
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Computes Ixx once from Diaphragm(0) and copies that single value to every diaphragm of the
    ''' wall, so all sections share the inertia of the first; nothing happens when the array is
    ''' Nothing.
    ''' </summary>
    Private Sub Update_DiaphragmIxx(ByRef MyW As Wall)
        '18.9.0-DUCTILEBF
        If MyW.Diaphragm Is Nothing = False Then
            Dim UpdIxx As Double = MyW.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)
            For i = 0 To MyW.Diaphragm.GetUpperBound(0)
                MyW.Diaphragm(i).Ixx = UpdIxx
            Next
            TXT_Ixx.Text = CStr(UpdIxx)
        End If
    End Sub
    Private Sub TXT_Bw_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bw.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the top cover in the first top rebar layer of section 0 and only triggers a repaint;
    ''' no section property is recomputed.
    ''' </summary>
    Private Sub TXT_CTop_Validated(sender As Object, e As EventArgs) Handles TXT_Ctop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).RStop(0).C = sender.Text

        Try


        Catch

        End Try
        Me.Invalidate()

    End Sub
    Private Sub TXT_CTop_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ctop.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the bottom cover in the first bottom rebar layer of section 0 and only triggers a
    ''' repaint.
    ''' </summary>
    Private Sub TXT_Cbot_Validated(sender As Object, e As EventArgs) Handles TXT_Cbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).RSbot(0).C = sender.Text

        Try


        Catch

        End Try
        Me.Invalidate()

    End Sub
    Private Sub TXT_Cbot_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Cbot.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Depth edit. The branch is chosen by wall type and reinforcement flags, and each branch
    ''' derives W, A and Ixx from the new H. ConvUnit is 12 unless UnitSystem is 2 or more, in which
    ''' case ConvLD is used.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        Dim d, dmm As Double
        Dim Ainters, CircularArea, Ixxinters As Double
        Dim ConvUnit As Double = 12.0#
        If Project3D.GeneralInfo.UnitSystem >= 2 Then ConvUnit = Project3D.GeneralInfo.ConvLD
        i = 0
        MyW1(nLST).Diaphragm(i).H = sender.Text
        If MyW1(nLST).WallType = 0 Or MyW1(nLST).WallType = 2 Or MyW1(nLST).WallType = 3 Then
            If (MyW1(nLST).UseReinforcement Or MyW1(nLST).UsePlainConcrete) Then
                i = 0
                ' A plain-concrete wall skips this branch whatever its section type; a reinforced
                ' circular section becomes a full circle with Bf = Tw = H, e.g. H = 1 gives A =
                ' 0.785 and Ixx = 0.0491.
                If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Circular And Not MyW1(nLST).UsePlainConcrete Then
                    MyW1(nLST).W = MyW1(nLST).Diaphragm(i).H / ConvUnit
                    MyW1(nLST).Diaphragm(i).Bf = MyW1(nLST).Diaphragm(i).H
                    MyW1(nLST).Diaphragm(i).Tw = MyW1(nLST).Diaphragm(i).Bf
                    MyW1(nLST).Diaphragm(i).A = (Math.PI) * (MyW1(nLST).Diaphragm(i).H ^ 2) / 4
                    MyW1(nLST).Diaphragm(i).Ixx = (Math.PI) * (MyW1(nLST).Diaphragm(i).H ^ 4) / 64
                    TXT_Afix.Text = CStr(Math.Round(MyW1(nLST).Diaphragm(i).A, 2))
                    TXT_Ixx.Text = CStr(Math.Round(MyW1(nLST).Diaphragm(i).Ixx, 1))
                    TXT_D.Text = CStr(Math.Round(MyW1(nLST).Diaphragm(i).H, 3))

                ElseIf MyW1(nLST).UsePlainConcrete Then
                    MyW1(nLST).W = MyW1(nLST).Diaphragm(i).H / ConvUnit
                    'valori in m
                    d = MyW1(nLST).W * ConvUnit
                    dmm = MyW1(nLST).S * ConvUnit
                    SecantCirclesProperties(d, dmm, Ainters, CircularArea, Ixxinters)
                    'esporto nella sezione una porzione ridotta per calcolare caratteristiche
                    MyW1(nLST).Diaphragm(0).A = Math.Round(Ainters, 1)
                    MyW1(nLST).Diaphragm(0).Ixx = Math.Round(Ixxinters, 1)
                    TXT_Afix.Text = CStr(Math.Round(Ainters, 1))
                    TXT_Ixx.Text = CStr(Math.Round(Ixxinters, 1))

                End If
                ' When neither circular nor plain concrete applies, W is left unchanged and the
                ' box just redisplays its current value.
                TXT_Dwall.Text = CStr(Math.Round(MyW1(nLST).W, 3))
            Else

                ' Rectangular: A = Bf * H and Ixx = Bf * H^3 / 12, e.g. Bf = 1 and H = 0.6 give A
                ' = 0.6 and Ixx = 0.018.
                If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Rectangular Then
                    MyW1(nLST).Diaphragm(i).Bf = MyW1(nLST).Diaphragm(i).Bf
                    MyW1(nLST).Diaphragm(i).Tw = MyW1(nLST).Diaphragm(i).Bf
                    MyW1(nLST).Diaphragm(i).A = (MyW1(nLST).Diaphragm(i).Bf * MyW1(nLST).Diaphragm(i).H)
                    MyW1(nLST).Diaphragm(i).Ixx = MyW1(nLST).Diaphragm(i).Bf * (MyW1(nLST).Diaphragm(i).H ^ 3) / 12
                    TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
                    TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
                    MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, 3)
                    TXT_Dwall.Text = CStr(MyW1(nLST).W)
                End If

                If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Tee Or MyW1(nLST).Diaphragm(i).Type = ConcSecType.Double_Tee Then
                    ' A flange thicker than the new depth is cut to 90% of H, e.g. H = 0.3 and Tf
                    ' = 0.4 give Tf = 0.27, rounded to RoundDX decimals.
                    If MyW1(nLST).Diaphragm(i).H < MyW1(nLST).Diaphragm(i).Tf Then
                        MyW1(nLST).Diaphragm(i).Tf = Math.Round(0.9 * MyW1(nLST).Diaphragm(i).H, Project3D.GeneralInfo.RoundDX)
                    End If
                    MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, 3)
                    ' Here W and S, already in wall units, are passed to
                    ' Update_Section_PropertiesWall rather than H and Bf scaled by ConvDX as in
                    ' the width handlers.
                    MyW1(nLST).Diaphragm(0).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, Project3D.GeneralInfo)
                    TXT_Dwall.Text = CStr(MyW1(nLST).W)
                    TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
                    TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
                End If
                TXT_tf.Text = CStr(MyW1(nLST).Diaphragm(i).Tf)
            End If

        Else
            ' Wall types other than 0, 2 and 3 use the same rectangular and Tee rules as the
            ' non-reinforced branch above.
            If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Rectangular Then
                MyW1(nLST).Diaphragm(i).Bf = MyW1(nLST).Diaphragm(i).Bf
                MyW1(nLST).Diaphragm(i).Tw = MyW1(nLST).Diaphragm(i).Bf
                MyW1(nLST).Diaphragm(i).A = (MyW1(nLST).Diaphragm(i).Bf * MyW1(nLST).Diaphragm(i).H)
                MyW1(nLST).Diaphragm(i).Ixx = MyW1(nLST).Diaphragm(i).Bf * (MyW1(nLST).Diaphragm(i).H ^ 3) / 12
                TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
                TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
                MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, 3)
                TXT_Dwall.Text = CStr(MyW1(nLST).W)

            End If
            If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Tee Or MyW1(nLST).Diaphragm(i).Type = ConcSecType.Double_Tee Then
                If MyW1(nLST).Diaphragm(i).H < MyW1(nLST).Diaphragm(i).Tf Then
                    MyW1(nLST).Diaphragm(i).Tf = Math.Round(0.9 * MyW1(nLST).Diaphragm(i).H, Project3D.GeneralInfo.RoundDX)
                End If
                MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, 3)
                MyW1(nLST).Diaphragm(0).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, Project3D.GeneralInfo)
                TXT_Dwall.Text = CStr(MyW1(nLST).W)
                TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
                TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
            End If
            TXT_tf.Text = CStr(MyW1(nLST).Diaphragm(i).Tf)

        End If
        'recalc forces and volume
        PassMultipleDiaphragmProperties(MyW1(nLST))

        If CHK_AutoDimension.Checked Then AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        ' Secant pile walls rebuild their secondary pile section from the updated primary section
        ' after the auto-dimensioning step.
        If MyW1(nLST).WallType = WallLiningType.SecantPiles Then
            'define secondary piles section accordingly
            SetSecondaryPileSection(MyW1(nLST), Project3D.GeneralInfo)
        End If
        Me.Invalidate()

    End Sub
    Private Sub TXT_D_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub BTN_RecalcIXx(sender As Object, e As EventArgs) Handles BTN_Recalc_Conc_Ixx.Click
        RecalcConcIxx()
    End Sub
    ''' <summary>
    ''' Rebuilds each diaphragm as a detailed concrete section and takes Ixx as the section
    ''' stiffness divided by the concrete modulus. ConcreteEffectI is a percentage, e.g. 50 gives
    ''' crk = 0.5.
    ''' </summary>
    Private Sub RecalcConcIxx()
        ' This uses the list selection, not nLST. SelectedIndex is -1 when nothing is selected,
        ' and then nothing is recomputed.
        Dim crs As Integer = LST.SelectedIndex
        If crs < 0 Then Exit Sub
        Dim EC As Double = Project3D.Concrete(MyW1(crs).ConcMatIndex).E
        Dim myIxx As Double
        Dim crk As Double = MyW1(crs).ConcreteEffectI / 100.0#
        For i As Integer = 0 To MyW1(crs).Diaphragm.GetUpperBound(0)
            Dim MyConcDetail As New ConcreteDetailedSection

            '12.1.8-fix recalc Ixx
            MyW1(crs).Diaphragm(i).Fcd = Project3D.Concrete(MyW1(crs).ConcMatIndex).Fc
            MyW1(crs).Diaphragm(i).Fyd = Project3D.RebarSteel(MyW1(crs).Diaphragm(0).RebarMatIndex).Fb

            MyConcDetail.SetFromConcreteSection(MyW1(crs).Diaphragm(i), 0, True, True, False, 0, False, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
            ' Dividing getEI by EC turns the stiffness back into an inertia in the same terms as
            ' the concrete's E.
            myIxx = MyConcDetail.getEI(Project3D, 0, crk, False) / EC
            MyW1(crs).Diaphragm(i).Ixx = myIxx
            MyW1(crs).Diaphragm(i).Ixx = Math.Round(MyW1(crs).Diaphragm(i).Ixx, Project3D.GeneralInfo.RoundIX)
        Next
        ' Only the first diaphragm's result is shown, although all of them were recomputed and
        ' rounded to RoundIX decimals.
        TXT_Ixx.Text = CStr(MyW1(crs).Diaphragm(0).Ixx)
    End Sub

    ''' <summary>
    ''' A typed Ixx overrides only Diaphragm(0) and is not recomputed from the geometry; any later
    ''' edit of Bf, Bw, D or tf that rebuilds the section replaces it.
    ''' </summary>
    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).Ixx = sender.Text
        Me.Invalidate()

    End Sub

    Private Sub TXT_Ixx_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ixx.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For a rectangular section the typed flange thickness is replaced by H and Tw by Bf, so the
    ''' box ends up showing the recomputed values.
    ''' </summary>
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).Tf = sender.Text
        If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Rectangular Then
            MyW1(nLST).Diaphragm(i).Tf = MyW1(nLST).Diaphragm(i).H
            MyW1(nLST).Diaphragm(i).Tw = MyW1(nLST).Diaphragm(i).Bf

        End If
        If MyW1(nLST).Diaphragm(i).Type = ConcSecType.Tee Or MyW1(nLST).Diaphragm(i).Type = ConcSecType.Double_Tee Then
            ' A Tee flange as thick as the depth pushes H to 110% of Tf, e.g. Tf = 0.5 and H = 0.4
            ' give H = 0.55; W is then updated from H scaled by ConvDX.
            If MyW1(nLST).Diaphragm(i).H <= MyW1(nLST).Diaphragm(i).Tf Then
                MyW1(nLST).Diaphragm(i).H = Math.Round(MyW1(nLST).Diaphragm(i).Tf * 1.1, Project3D.GeneralInfo.RoundDX)
                MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(i).H * Project3D.GeneralInfo.ConvDX, 3)
                TXT_Dwall.Text = CStr(MyW1(nLST).W)
            End If
        End If
        ' W and S are passed as they stand, so a depth change made just above reaches the section
        ' only through W.
        MyW1(nLST).Diaphragm(i).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, Project3D.GeneralInfo)

        TXT_D.Text = CStr(MyW1(nLST).Diaphragm(i).H)
        TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(i).A)
        TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(i).Ixx)
        Me.Invalidate()

    End Sub

    Private Sub TXT_tf_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The bar count is truncated with Int, e.g. "4.7" becomes 4. The layer's total area is the
    ''' count times one bar's Ast, e.g. 4 bars of 3.14159 give 12.566 after rounding to 3 decimals.
    ''' </summary>
    Private Sub TXT_NRBot_Validated(sender As Object, e As EventArgs) Handles TXT_NRbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyString As String = sender.text
        Dim i As Integer
        i = 0
        MyW1(nLST).Diaphragm(i).RSbot(0).N = Int(sender.Text)

        Try
            ' A failure while computing or displaying the area is swallowed here, and the count
            ' stored just before stays in place.
            MyW1(nLST).Diaphragm(i).RSbot(0).Ast = Math.Round(MyW1(nLST).Diaphragm(i).RSbot(0).N * MyW1(nLST).Diaphragm(i).RSbot(0).R.Ast, 3)
            TXT_AsBot.Text = CStr(MyW1(nLST).Diaphragm(i).RSbot(0).Ast)
        Catch ex As Exception

        End Try

        Me.Invalidate()
    End Sub

End Class
End Namespace
