' Reads soiltest.txt from a folder and runs one soil test with one material model. The first line
' names a constitutive law and its parameters, and the matching constructor builds Mat. The second
' line names the test. For "triaxial" a SoilTest is built around Mat, pushed over in increments,
' and its result lists are written to OUTtriaxial.txt in the same folder. The law line must come
' first, because SoilTest receives whatever Mat holds when the test line is read.
Imports System.IO

Public Class AutoSoiltest
    ''' <summary>
    ''' Holds the law built from the first line. It stays Nothing if that line has a single token or
    ''' its keyword matches no branch.
    ''' </summary>
    Dim Mat As constitutiveLawOpt
    Dim SoilTest As SoilTest

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The url is a folder path, and the input name is appended with a backslash. The tokens are
    ''' strings, and each constructor receives them through implicit conversion to its numeric
    ''' parameters.
    ''' </summary>
    Public Sub readAndRun(ByVal url As String)
        Dim path As String = url
        Using trr As New StreamReader(path & "\soiltest.txt")
        Dim text As String
        Dim lines() As String
        text = trr.ReadLine
        ' Splitting on both spaces and tabs with RemoveEmptyEntries lets repeated separators sit
        ' between values without producing empty tokens.
        lines = text.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        ' An upper bound of 0 means the line holds one token, so no law is built.
        If Not lines.GetUpperBound(0) = 0 Then
            'use lines to read selected constitutive law
            If lines(0) = "VonMisesOpt" Then
                ' For VonMisesOpt, tokens 1 to 4 are parameters, token 5 is the flag and token 6
                ' is the undrained value.
                If lines(5) = "undrained" Then
                    Mat = New VonMisesOpt(lines(1), lines(2), lines(3), lines(4), lines(6))
                Else
                    Mat = New VonMisesOpt(lines(1), lines(2), lines(3), lines(4), 0)
                End If
            ElseIf lines(0) = "DruckerPragerOpt" Then
                ' Tokens 5 and 6 are angles in degrees and token 7 is the flag. Both tokens 8 and
                ' 9 are passed only when the flag is "undrained"; otherwise two zeros are passed.
                If lines(7) = "undrained" Then
                    Mat = New DruckerPragerOpt(lines(1), lines(2), lines(3), lines(4),
                                               2 * Math.PI * CDbl(lines(5)) / 360, 2 * Math.PI * CDbl(lines(6)) / 360, lines(8), lines(9), False)
                Else
                    Mat = New DruckerPragerOpt(lines(1), lines(2), lines(3), lines(4),
                                               2 * Math.PI * CDbl(lines(5)) / 360, 2 * Math.PI * CDbl(lines(6)) / 360, 0, 0, False)
                End If
            ElseIf lines(0) = "MohrCoulombOpt" Then
                If lines(7) = "undrained" Then
                    Mat = New MohrCoulombOpt(lines(1), lines(2), lines(3), lines(4),
                                             2 * Math.PI * CDbl(lines(5)) / 360, 2 * Math.PI * CDbl(lines(6)) / 360, lines(8))
                Else
                    Mat = New MohrCoulombOpt(lines(1), lines(2), lines(3), lines(4),
                                             2 * Math.PI * CDbl(lines(5)) / 360, 2 * Math.PI * CDbl(lines(6)) / 360, 0)
                End If
            ElseIf lines(0) = "HardeningOpt" Then
                ' The flag sits at token 11 here, after ten parameters, with tokens 8 and 9 as
                ' angles in degrees.
                If lines(11) = "undrained" Then
                    Mat = New hardeningOpt(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  2 * Math.PI * CDbl(lines(8)) / 360, 2 * Math.PI * CDbl(lines(9)) / 360, lines(10), lines(12))
                Else
                    Mat = New hardeningOpt(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  2 * Math.PI * CDbl(lines(8)) / 360, 2 * Math.PI * CDbl(lines(9)) / 360, lines(10), 0)
                End If
            ElseIf lines(0) = "ExponentialOpt" Then
                If lines(10) = "undrained" Then
                    Mat = New ExponentialOpt(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                             2 * Math.PI * CDbl(lines(8)) / 360, 2 * Math.PI * CDbl(lines(9)) / 360, lines(11))
                Else
                    Mat = New ExponentialOpt(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                             2 * Math.PI * CDbl(lines(8)) / 360, 2 * Math.PI * CDbl(lines(9)) / 360, 0)
                End If
            ElseIf lines(0) = "HoekBrown" Then
                If lines(9) = "undrained" Then
                    Mat = New HoekBrown(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                    2 * Math.PI * CDbl(lines(8)) / 360, lines(10))
                Else
                    Mat = New HoekBrown(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                    2 * Math.PI * CDbl(lines(8)) / 360, 0)
                End If
            ElseIf lines(0) = "HardeningSmoothOpt" Then
                ' HardeningSmoothOpt and HardeningMatsuokaOpt build the same class from the same
                ' token layout. They differ only in the integer passed before the final False: 0
                ' here and 1 below.
                If lines(12) = "undrained" Then
                    Mat = New smoothSoilHardening(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  lines(8), 2 * Math.PI * CDbl(lines(9)) / 360, 2 * Math.PI * CDbl(lines(10)) / 360, lines(11), lines(13), 0, False)
                Else
                    Mat = New smoothSoilHardening(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  lines(8), 2 * Math.PI * CDbl(lines(9)) / 360, 2 * Math.PI * CDbl(lines(10)) / 360, lines(11), 0, 0, False)
                End If
            ElseIf lines(0) = "HardeningMatsuokaOpt" Then
                If lines(12) = "undrained" Then
                    Mat = New smoothSoilHardening(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  lines(8), 2 * Math.PI * CDbl(lines(9)) / 360, 2 * Math.PI * CDbl(lines(10)) / 360, lines(11), lines(13), 1, False)
                Else
                    Mat = New smoothSoilHardening(lines(1), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                  lines(8), 2 * Math.PI * CDbl(lines(9)) / 360, 2 * Math.PI * CDbl(lines(10)) / 360, lines(11), 0, 1, False)
                End If
            ElseIf lines(0) = "HardeningSmallOpt" Then
                If lines(13) = "undrained" Then
                    ' Token 2 is passed twice, so every later token lands one constructor
                    ' parameter further on than its position number.
                    Mat = New SmoothsmallSoilHardening(lines(1), lines(2), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                       lines(8), lines(9), 2 * Math.PI * CDbl(lines(10)) / 360, 2 * Math.PI * CDbl(lines(11)) / 360, lines(12), lines(14), 0, False)
                Else
                    Mat = New SmoothsmallSoilHardening(lines(1), lines(2), lines(2), lines(3), lines(4), lines(5), lines(6), lines(7),
                                                       lines(8), lines(9), 2 * Math.PI * CDbl(lines(10)) / 360, 2 * Math.PI * CDbl(lines(11)) / 360, lines(12), 0, 0, False)
                End If

            End If
        End If

        text = trr.ReadLine
        lines = text.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If lines(0) = "triaxial" Then
            ' The second argument is token 2 negated; the unary minus converts the string, so
            ' "100" becomes -100.
            SoilTest = New SoilTest(Mat, -lines(2))
            ' Token 6 gives the increment count and token 4 the cumulative value that RunPushover
            ' drives to.
            Dim NInc As Integer = lines(6)
            Dim Epscum As Double = lines(4)
            SoilTest.RunPushover(Epscum, NInc)
            Using writer As New System.IO.StreamWriter(path & System.Convert.ToString("/OUTtriaxial.txt"))
                ' Each row holds deaxialImposed, q, ev and e1_e3 at the same index. The loop
                ' length comes from deaxialImposed, so the other three lists need at least as many
                ' items.
                For i = 0 To SoilTest.deaxialImposed.Count - 1
                    writer.WriteLine(SoilTest.deaxialImposed(i) & " " & SoilTest.q(i) & " " & SoilTest.ev(i) & " " & SoilTest.e1_e3(i))
                Next
            End Using
        ElseIf lines(0) = "userTriaxial" Then
            ' This branch reads the remaining lines and discards them. It builds no test and
            ' writes no output.
            Do While trr.EndOfStream = False
                text = trr.ReadLine
            Loop
        End If
        ' The reader is closed here, after the output file is written, or when an error leaves the block.
        End Using
    End Sub
End Class
