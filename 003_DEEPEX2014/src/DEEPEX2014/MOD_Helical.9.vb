' Computes section properties for a helical anchor shaft, which may be a circular pipe, a solid
' square or a square tube. It also computes torsion capacities, the properties of an external
' pipe, the outline path and the concrete interaction envelopes, and it stores helical plate
' configurations. RecalculateBasicProperties fills the area, inertia, gyration radius and moduli,
' then the axial capacity, then calls RecalcTorsionParameters, then refreshes each plate's
' effective area. ParametrizationConcreteDetailedSection builds one detailed concrete section at
' angle 0 and a second from a copy rotated by PI/2. HelicalPlateConfiguration deep-copies plate
' lists to and from an anchor and reads and writes them as XML, converting units on read.
Imports System.Xml
Imports DEEPEX2014.MOD_Concrete

Namespace DEEPEX2014
Partial Module MOD_Helical

    Partial Public Class Helical_Anchor


        'basic part geometry properties

        Public Function ReturnFullShaftArea() As Double
            ' If SectionType is not 0, 1 or 2, no case matches and the function returns -1.
            Dim A1 As Double
            ReturnFullShaftArea = -1

            Select Case SectionType

                Case 0  '//circular Pipe
                    ' Annulus area for outer diameter Dp and inner diameter Dp-2Tp; for example,
                    ' Dp=100 and Tp=10 give 0.25*PI*(10000-6400), about 2827.4.
                    A1 = 0.25 * Math.PI * (Math.Pow(Dp, 2) - Math.Pow(Dp - 2 * Tp, 2))
                    ReturnFullShaftArea = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)

                Case 1
                    ' Solid square of side Dp, so the area is Dp squared with no wall deduction.
                    A1 = Math.Pow(Dp, 2)
                    ReturnFullShaftArea = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)
                Case 2   '//rectangular Pipe
                    A1 = Math.Pow(Dp, 2) - Math.Pow((Dp - 2 * Tp), 2)
                    ' Clamps to zero when the inner square exceeds the outer one; for example,
                    ' Dp=10 and Tp=12 give 100-196=-96, which becomes 0.
                    A1 = Math.Max(A1, 0)
                    ReturnFullShaftArea = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)
            End Select
        End Function
        ''' <summary>
        ''' Chooses the outline by priority: an external pipe first, then an external RC section,
        ''' then the shaft itself. Circular outlines scale the diameter by convDX, while the square
        ''' shaft passes Dp and the angle THETArad to SetPathRect.
        ''' </summary>
        Public Function ReturnCoordinatePath(ByRef offSetX As Double, ByRef offsetY As Double,
                                             ByRef convDX As Double, ByRef THETArad As Double) As List(Of Node3D)
            ReturnCoordinatePath = New List(Of Node3D)
            If HasExternalPipe Then
                ' Radius is half the external pipe diameter in converted units; for example,
                ' Dp=200 and convDX=0.001 give 0.1.
                Dim Rad As Double = 0.5 * ExternalPipe.Dp * convDX
                ReturnCoordinatePath = SetCircularNodePath(Rad, offSetX, offsetY, True)
            Else
                If HasExternalRC Then
                    ' RC.H is treated as the diameter of a circular RC jacket.
                    Dim Rad As Double = 0.5 * RC.H * convDX
                    ReturnCoordinatePath = SetCircularNodePath(Rad, offSetX, offsetY, True)
                Else
                    Select Case SectionType
                        Case 0
                            Dim Rad As Double = 0.5 * Dp * convDX
                            ReturnCoordinatePath = SetCircularNodePath(Rad, offSetX, offsetY, True)
                        Case Else
                            ReturnCoordinatePath = SetPathRect(Dp, Dp, offSetX, offsetY, THETArad, True)
                    End Select
                End If
            End If


        End Function

        '//end basic part geometry properties


        'plastic yield momentum

        'default Properties


        '//set up pipe External 

        '//interaction with concrete


        '//recalc section properties
        Public Sub RecalculateBasicProperties()
            Dim A1 As Double
            ' Keeps -1 for the circular pipe; the square cases overwrite it with the gross outer
            ' area before it is passed to each plate's area recalculation.
            Dim checkAbaseEffective As Double = -1
            Select Case SectionType
                Case 0  '//circular Pipe
                    A1 = 0.25 * Math.PI * (Math.Pow(Dp, 2) - Math.Pow(Dp - 2 * Tp, 2))
                    A = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)

                    A1 = (Math.PI * (Math.Pow(Dp, 4) - Math.Pow((Dp - 2 * Tp), 4))) / 64
                    I = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    A1 = Math.Sqrt(I / A)
                    r = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
                    ' Elastic modulus I/(Dp/2), written as PI*(D^4-d^4)/(32*D).
                    A1 = Math.PI * (Math.Pow(Dp, 4) - Math.Pow((Dp - 2 * Tp), 4)) / (32 * Dp)
                    Sxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    ' Plastic modulus of a thin circular tube, (D^3-d^3)/6.
                    A1 = (Math.Pow(Dp, 3) - Math.Pow((Dp - 2 * Tp), 3)) / 6
                    Zxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
                    PerimeterUser = Dp * Math.PI
                Case 1
                    A1 = Math.Pow(Dp, 2)
                    A = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)

                    ' For a solid square the gross area equals the net area.
                    checkAbaseEffective = A
                    A1 = Math.Pow(Dp, 4) / 12
                    I = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    A1 = Math.Sqrt(I / A)
                    r = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
                    ' Elastic modulus is Dp^3/6, and the plastic modulus on the next lines is
                    ' Dp^3/4.
                    A1 = Math.Pow(Dp, 3) / 6
                    Sxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    A1 = Math.Pow(Dp, 3) / 4
                    Zxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)

                    PerimeterUser = Dp * 4
                Case 2   '//rectangular Pipe
                    A1 = Math.Pow(Dp, 2) - Math.Pow((Dp - 2 * Tp), 2)
                    A1 = Math.Max(A1, 0)
                    A = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)


                    ' Gross outer square area, not the net tube area A, is handed to the plates.
                    checkAbaseEffective = Math.Pow(Dp, 2)
                    A1 = Math.Pow(Dp, 4) / 12 - (Math.Pow((Dp - 2 * Tp), 4) / 12)
                    A1 = Math.Max(A1, 0)
                    I = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    A1 = Math.Sqrt(I / A)
                    r = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
                    A1 = (Math.Pow(Dp, 4) - Math.Pow((Dp - 2 * Tp), 4)) / (6 * Dp)
                    A1 = Math.Max(A1, 0)
                    Sxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
                    ' Plastic modulus is the outer square's Dp^3/4 minus the inner square's
                    ' d*(d/2)^2, where d=Dp-2Tp. For example, Dp=100 and Tp=10 give
                    ' 250000-128000=122000.
                    A1 = Math.Pow(Dp, 3) / 4 - (((Dp - 2 * Tp) * (Math.Pow((0.5 * Dp - Tp), 2))))
                    A1 = Math.Max(A1, 0)
                    Zxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)

                    PerimeterUser = Dp * 4
            End Select

            '//build Qshaft
            Qshaft = System.Math.Round(Fy * A * Project3D.GeneralInfo.ConvFY, Project3D.GeneralInfo.RoundF)

            'recalc JX (torsion) 
            QuT = Qshaft
            ' All three flags are True, so J, Sxy, Ty and Tplastic are all recomputed; locals are
            ' used because the parameters are ByRef.
            Dim OptP As Boolean = True
            Dim OptY As Boolean = True
            Dim OptJ As Boolean = True
            RecalcTorsionParameters(OptP, OptY, OptJ)


            '//recalc plate area 
            For k As Integer = 0 To MyPlates.Count - 1
                ' Each plate recomputes its effective helix area from the shaft size and the gross
                ' base area set above.
                MyPlates(k).AhelixEffective = MyPlates(k).RecalculateArea(Dp, Project3D.GeneralInfo, checkAbaseEffective)
            Next
        End Sub
        ''' <summary>
        ''' Each flag selects what to recompute. Ty uses Fy and Tplastic uses Fu with J divided by
        ''' the extreme fibre distance: Dp/2 for the pipe and Dp/2/0.707 for the square cases. When
        ''' OptCalcJ is True, both are later replaced by the Sxy-based value.
        ''' </summary>
        Public Sub RecalcTorsionParameters(ByRef OptPlastic As Boolean, ByRef OptYield As Boolean, ByRef OptCalcJ As Boolean)
            '//RECALCULATE ELASTIC J  TORSION
            Select Case SectionType
                Case 0  '//PIPE
                    ' Polar moment of the annulus, PI*(D^4-d^4)/32.
                    If OptCalcJ Then J = Math.PI * (Math.Pow(Dp, 4) - Math.Pow((Dp - 2 * Tp), 4)) / 32
                    If OptYield Then Ty = Fy * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp) * Project3D.GeneralInfo.ConvDX
                    If OptPlastic Then Tplastic = Fu * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp) * Project3D.GeneralInfo.ConvDX
                    If OptCalcJ Then Sxy = J / (0.5 * Dp)
                Case 1
                    ' Equals 2.25*(Dp/2)^4, i.e. 0.140625*Dp^4; for example, Dp=100 gives
                    ' 14062500.
                    If OptCalcJ Then J = 2.25 * (Math.Pow(0.5 * Dp, 4))
                    If OptYield Then Ty = Fy * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp / 0.707) * Project3D.GeneralInfo.ConvDX
                    If OptPlastic Then Tplastic = Fu * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp / 0.707) * Project3D.GeneralInfo.ConvDX
                    If OptCalcJ Then Sxy = 0.208 * Math.Pow(Dp, 3)
                Case 2  '//RECTANGULAR
                    If OptCalcJ Then J = 2.25 * (Math.Pow(0.5 * Dp, 4) - Math.Pow(0.5 * (Dp - 2 * Tp), 4))
                    If OptYield Then Ty = Fy * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp / 0.707) * Project3D.GeneralInfo.ConvDX
                    If OptPlastic Then Tplastic = Fu * Project3D.GeneralInfo.ConvFY * J / (0.5 * Dp / 0.707) * Project3D.GeneralInfo.ConvDX
                    ' Torsion modulus is the outer minus the inner 0.208*side^3 term.
                    If OptCalcJ Then Sxy = 0.208 * Math.Pow(Dp, 3) - 0.208 * (Math.Pow(Dp - 2 * Tp, 3))
            End Select


            If OptCalcJ Then Sxy = Math.Round(Sxy, Project3D.GeneralInfo.RoundSX)


            ' Overrides the J/c results above: Ty becomes Sxy*Fy with unit factors and Tplastic is
            ' set equal to it, so the Fu-based value is discarded in this path.
            If OptCalcJ Then
                Ty = Sxy * Fy * Project3D.GeneralInfo.ConvFY * Project3D.GeneralInfo.ConvDX
                Tplastic = Ty
            End If

            Ty = Math.Round(Ty, Project3D.GeneralInfo.RoundM)
            ' Guarantees Tplastic is never below Ty after rounding.
            Tplastic = Math.Max(Ty, Math.Round(Tplastic, Project3D.GeneralInfo.RoundM))
        End Sub
        ''' <summary>
        ''' The external pipe is always treated as circular whatever the shaft's SectionType. Its
        ''' moduli and J come from PipeSxx and PipeJ.
        ''' </summary>
        Public Sub RecalculateExternalPipeBasicProperties()
            Dim A1 As Double
            A1 = 0.25 * Math.PI * (Math.Pow(ExternalPipe.Dp, 2) - Math.Pow(ExternalPipe.Dp - 2 * ExternalPipe.Tp, 2))
            ExternalPipe.A = System.Math.Round(A1, Project3D.GeneralInfo.RoundA)
            A1 = (Math.PI * (Math.Pow(ExternalPipe.Dp, 4) - Math.Pow((ExternalPipe.Dp - 2 * ExternalPipe.Tp), 4))) / 64
            ExternalPipe.I = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
            A1 = Math.Sqrt(ExternalPipe.I / ExternalPipe.A)
            ExternalPipe.r = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
            A1 = PipeSxx(ExternalPipe.Dp, ExternalPipe.Tp, Project3D.GeneralInfo.RoundIX)
            ExternalPipe.Sxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundIX)
            A1 = (Math.Pow(ExternalPipe.Dp, 3) - Math.Pow((ExternalPipe.Dp - 2 * ExternalPipe.Tp), 3)) / 6
            ExternalPipe.Zxx = System.Math.Round(A1, Project3D.GeneralInfo.RoundDX)
            ExternalPipe.J = PipeJ(ExternalPipe.Dp, ExternalPipe.Tp, 6)
        End Sub


        ''' <summary>
        ''' Concrete properties are set on RC, and the X-axis section and envelope are built at
        ''' angle 0. The Y-axis section is built from a copy RC2 at PI/2 so that the rotation does
        ''' not alter RC.
        ''' </summary>
        Public Sub ParametrizationConcreteDetailedSection(ConcCodeIndex As Integer)
            DetailedSection = New ConcreteDetailedSection

            Dim PHI As Double
            Dim OptPHI As Boolean = True
            Dim OptSLS_Code As Boolean = True

            ' The material factor PHI is taken from the GFRP design code with both options True
            ' and is used for both envelopes.
            PHI = GFRP_DesignCode.Return_PHI_MAT(OptPHI, OptSLS_Code)

            RC.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
            RC.Pass_Fcd_Fyd(ConcreteCodes(ConcCodeIndex))
            DetailedSection.SetFromConcreteSection(RC, 0, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

            ' generate 2D envelope
            DetailedSection.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, RC, ConcreteCodes(ConcCodeIndex), PHI, Project3D.GeneralInfo, False, False, 0)

            ' RC is copied into the new RC2, so later changes to RC2 do not affect the X section.
            Dim RC2 As ConcreteSection = New ConcreteSection(1)
            RC.Copy(RC2)
            RC2.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
            RC2.Pass_Fcd_Fyd(ConcreteCodes(ConcCodeIndex))
            DetailedSectionYY = New ConcreteDetailedSection
            DetailedSectionYY.SetFromConcreteSection(RC2, Math.PI / 2, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

            ' If any embedded steel beam has a type other than 1 or 5, a separate Y envelope is
            ' generated. Otherwise the X envelope arrays are copied into the Y section instead of
            ' being computed.
            Dim OptGenerate As Boolean = True
            If RC.SteelBMS.Count > 0 Then
                If RC.HasSteelBeams = True Then
                    For Each BM As PositionedSteelBeam In RC.SteelBMS
                        If BM.BM.Type <> 1 And BM.BM.Type <> 5 Then
                            OptGenerate = False
                            Exit For
                        End If
                    Next
                End If
            End If

            If OptGenerate = True Then
                'OPTIMISATION
                Array_Copy(DetailedSection.Menv, DetailedSectionYY.Menv)
                Array_Copy(DetailedSection.Nenv, DetailedSectionYY.Nenv)
            Else
                DetailedSectionYY.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, RC2, ConcreteCodes(ConcCodeIndex), PHI, Project3D.GeneralInfo, False, True, Math.PI / 2)
            End If

            ' RC keeps the X-axis envelope for later use by the anchor.
            Array_Copy(DetailedSection.Menv, RC.Menv)
            Array_Copy(DetailedSection.Nenv, RC.Nenv)

        End Sub



    End Class
    ''' <summary>
    ''' Holds the same set of section quantities the shaft computes; ExternalPipe's fields are
    ''' filled by RecalculateExternalPipeBasicProperties.
    ''' </summary>
    Public Structure Pipe_Properties
        Public Dp As Double '-> We can use as Diameter, as Height
        Public Tp As Double
        Public A As Double
        Public I As Double  'about XX axis
        Public Sxx As Double
        Public Zxx As Double
        Public Sxy As Double
        Public r As Double 'radius of GYRATION
        Public J As Double
    End Structure

    ''' <summary>
    ''' A named list of helical plates tagged with the unit system they are stored in.
    ''' </summary>
    Public Class HelicalPlateConfiguration
        Public Name As String
        Public PL As List(Of Helical_Plate)
        ''' <summary>
        ''' Unit system index. It is 1-based because reading uses UnitConvert(MyU - 1).
        ''' </summary>
        Public MyU As Integer
        Public Sub New(ByRef MyU1 As Integer)
            PL = New List(Of Helical_Plate)
            Name = "Not defined"
            MyU = MyU1
        End Sub

        '//WRITE to XMLFile
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)

            w.WriteStartElement("HelicalPileConfiguration")

            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            ' The integer MyU is written as element text through implicit conversion.
            w.WriteElementString("UnitSystem", MyU)
            If PL.Count > 0 Then
                For I As Integer = 0 To PL.Count - 1
                    ' Each plate writes itself, receiving its list index.
                    PL(I).WriteToXML(w, I)
                Next
            End If

            w.WriteEndElement()

        End Sub
        Public Sub ReadFromXML(ByRef XL As Xml.XmlNode, ByRef MyUnits As Integer)
            ' Child nodes are processed in document order, so UnitSystem must come before the
            ' HelicalPlate elements. Otherwise plates are converted using the previous MyU.
            PL.Clear()
            For Each childNode As System.Xml.XmlNode In XL.ChildNodes
                Select Case childNode.LocalName
                    Case "Name"
                        Name = childNode.InnerText
                    Case "UnitSystem"
                        MyU = childNode.InnerText
                    Case "HelicalPlate"
                        Dim HP As New Helical_Plate
                        HP.ReadFromXML(childNode)
                        If MyU <> MyUnits Then
                            ' Builds a converter from the file's units to the caller's units, and
                            ' each plate read is converted with rounding.
                            Dim U As DEEPEX2014.ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(MyUnits - 1))
                            HP.ModifyUnits(U, True)
                        End If

                        PL.Add(HP)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Records the target unit system first, then converts every plate in place.
        ''' </summary>
        Public Sub ModifyUnits(ByRef Utemp As ModMain.UnitConversion, DoRound As Boolean, ByRef MyUnits As Integer)
            MyU = MyUnits
            If PL.Count > 0 Then
                For i As Integer = 0 To PL.Count - 1
                    PL(i).ModifyUnits(Utemp, DoRound)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Replaces the anchor's plates with deep copies and marks it as using different plates. An
        ''' empty configuration leaves the anchor untouched.
        ''' </summary>
        Public Sub PassConfigurationToPile(ByRef H As Helical_Anchor)
            If PL.Count > 0 Then
                H.MyPlates.Clear()
                Dim Anum As Integer = PL.Count - 1
                H.UseDifferentPlates = True
                For i As Integer = 0 To Anum
                    Dim hp As New Helical_Plate
                    PL(i).CopyTo(hp)
                    H.MyPlates.Add(hp)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Clears the list and name even when the anchor has no plates. The generated name joins
        ''' "S" and each rounded plate diameter Dh; for example, 250 and 300 give "S250S300".
        ''' </summary>
        Public Sub PassPileSectionPlatesToConfig(ByRef H As Helical_Anchor, ByRef MyI As ProjectInformation, Optional GenName As Boolean = True)
            Dim anum As Integer
            PL.Clear()
            Name = ""
            If H.MyPlates.Count > 0 Then
                anum = H.MyPlates.Count - 1
                For i As Integer = 0 To anum
                    Dim hp As New Helical_Plate

                    H.MyPlates(i).CopyTo(hp)
                    PL.Add(hp)
                Next
                If GenName Then
                    For i As Integer = 0 To PL.Count - 1
                        Name = Name & "S" & Math.Round(PL(i).Dh, MyI.RoundDX)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Deep copy: the target's list is cleared and refilled with new plates copied one by one,
        ''' so the two configurations share no Helical_Plate objects.
        ''' </summary>
        Public Sub CopyTo(ByRef H2 As HelicalPlateConfiguration)
            H2.Name = Name
            H2.MyU = MyU
            H2.PL.Clear()
            If PL.Count > 0 Then
                For i As Integer = 0 To PL.Count - 1
                    Dim hp As New Helical_Plate
                    PL(i).CopyTo(hp)
                    H2.PL.Add(hp)
                Next
            End If
        End Sub
    End Class

End Module
End Namespace
