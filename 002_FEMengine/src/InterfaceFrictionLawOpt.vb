''' <summary>
''' Coulomb friction law of the zero-thickness interface, with penalty stiffnesses. Index 0 is the
''' tangential component and index 1 the normal one, as in zerothickInterface; a positive normal
''' jump opens the joint and a positive normal traction is tension. The strength is
''' |ts| &lt;= c - tn tan(phi), and the joint carries no tension. phi and psi are given in degrees,
''' as the element line of elements.txt holds them; psi is the angle part 003 writes after phi (its
''' krinf, the same angle as phi for every soil, 10 degrees for undrained clays), not a dilation:
''' slip does not dilate. Trial results go to the Temp fields; update() commits them.
''' </summary>
Public Class InterfaceFrictionLawOpt
    Dim phi, psi, c, Ds, Dn As Double
    Dim tanphi, tanpsi As Double
    Dim elasticOnly As Boolean
    Public IsYielded As Boolean = False
    Dim etot(1), stot(1), etotTemp(1), stotTemp(1) As Double
    Dim Dep(1, 1) As Double

    Public Sub New(ByVal phi, ByVal psi, ByVal c, ByVal Ds, ByVal Dn, ByVal elasticOnly)
        Me.phi = phi
        Me.psi = psi
        Me.c = c
        Me.Ds = Ds
        Me.Dn = Dn
        Me.elasticOnly = elasticOnly
        tanphi = Math.Tan(Me.phi * Math.PI / 180)
        tanpsi = 0.0 ' no dilation (see above)
    End Sub

    Public Function copyMe() As InterfaceFrictionLawOpt
        Return New InterfaceFrictionLawOpt(phi, psi, c, Ds, Dn, elasticOnly)
    End Function

    ''' <summary>
    ''' jump is the increment of the displacement jump since the last update. Returns the total
    ''' traction in fnl and the tangent in Dmn.
    ''' </summary>
    Public Sub CalculationDepSnPlaneStrain(ByRef jump() As Double, ByRef Dmn(,) As Double, ByRef fnl() As Double)
        etotTemp(0) = etot(0) + jump(0)
        etotTemp(1) = etot(1) + jump(1)
        Dim ts As Double = stot(0) + Ds * jump(0)
        Dim tn As Double = stot(1) + Dn * jump(1)
        Dmn(0, 0) = Ds : Dmn(0, 1) = 0 : Dmn(1, 0) = 0 : Dmn(1, 1) = Dn
        IsYielded = False
        If Not elasticOnly Then
            If tn > 0 Then
                ' open joint: no traction, a small stiffness keeps the system regular
                ts = 0 : tn = 0
                Dmn(0, 0) = Ds * 0.000001 : Dmn(1, 1) = Dn * 0.000001
                IsYielded = True
            Else
                Dim sg As Double = If(ts >= 0, 1.0, -1.0)
                Dim f As Double = Math.Abs(ts) + tn * tanphi - c
                If f > 0 Then
                    IsYielded = True
                    Dim h As Double = Ds + Dn * tanphi * tanpsi
                    Dim dl As Double = f / h
                    ts = ts - sg * Ds * dl
                    tn = tn - Dn * tanpsi * dl
                    ' consistent tangent D - (D b)(a' D)/(a' D b), a = (sg, tanphi), b = (sg, tanpsi)
                    Dim Db() As Double = {Ds * sg, Dn * tanpsi}
                    Dim aD() As Double = {sg * Ds, tanphi * Dn}
                    For i = 0 To 1
                        For j = 0 To 1
                            Dmn(i, j) -= Db(i) * aD(j) / h
                        Next
                    Next
                End If
            End If
        End If
        stotTemp(0) = ts
        stotTemp(1) = tn
        fnl(0) = ts
        fnl(1) = tn
        For i = 0 To 1
            For j = 0 To 1
                Dep(i, j) = Dmn(i, j)
            Next
        Next
    End Sub

    Public Sub CalculationDepSnPlaneStrainElastic(ByRef Dmn(,) As Double)
        Dmn(0, 0) = Ds : Dmn(0, 1) = 0 : Dmn(1, 0) = 0 : Dmn(1, 1) = Dn
    End Sub

    Public Sub update()
        etot(0) = etotTemp(0) : etot(1) = etotTemp(1)
        stot(0) = stotTemp(0) : stot(1) = stotTemp(1)
    End Sub

    ''' <summary>
    ''' A stage passed over on a restart keeps the state read back for it.
    ''' </summary>
    Public Sub updateParseStage()
        etotTemp(0) = etot(0) : etotTemp(1) = etot(1)
        stotTemp(0) = stot(0) : stotTemp(1) = stot(1)
    End Sub

    Public Function getstress()
        Return stot.Clone
    End Function

    Public Function getStressTemp()
        Return stotTemp.Clone
    End Function

    Public Function getetot()
        Return etot.Clone
    End Function

    ''' <summary>
    ''' Four words: the two jumps and the two tractions.
    ''' </summary>
    Public Function getstressStrainState() As String
        Return etot(0) & " " & etot(1) & " " & stot(0) & " " & stot(1)
    End Function

    ''' <summary>
    ''' words(0) is the element number; point z holds words 4z+1 to 4z+4.
    ''' </summary>
    Public Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        Dim p As Integer = 4 * z + 1
        etot(0) = CDbl(words(p)) : etot(1) = CDbl(words(p + 1))
        stot(0) = CDbl(words(p + 2)) : stot(1) = CDbl(words(p + 3))
        updateParseStage()
    End Sub
End Class
