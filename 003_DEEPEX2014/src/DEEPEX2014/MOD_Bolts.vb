' Describes one bolt (geometry, stress area, strengths and a grade code) and computes its design
' tension and shear strengths, writing each step of the calculation into an XML result report.
' Graded bolts use tabulated ksi values chosen by ASTM_Type. These are converted to and from the
' project units through the UnitConvert table, indexed by UnitSystem - 1. Bolts with type 0 use
' their own Fu and Fy instead. Shared helpers append default bolt catalogs and save and load bolt
' lists as XML. The EN 1993 routines combine tension and shear resistances into a utilization
' ratio and an allowable tension.
Option Explicit On
Option Strict Off
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml.Serialization
Imports System.Xml
Imports Newtonsoft.Json

Namespace DEEPEX2014
Public Module MOD_Bolts
#Region "Bolts"
    ''' <summary>
    ''' Diam, HeadDiam, HeadThick and Ast hold values in the project's length and area units, since
    ''' the default builders scale them from inches. Fy and Fu hold project stress units, since
    ''' ModifyUnits scales them with u.fc.
    ''' </summary>
    Public Class Bolt
        Public Name As String = "New Bolt"
        Public Diam As Double = 1.0
        Public HeadDiam As Double = 1.5
        Public HeadThick As Double = 0.5
        ''' <summary>
        ''' Stress area that every strength routine multiplies by; the default builders set it to
        ''' the gross area pi/4 x d^2 or copy a rebar area.
        ''' </summary>
        Public Ast As Double
        Public Fy As Double
        Public Fu As Double
        ''' <summary>
        ''' Holds one of the Type_ constants below; 0 makes the strength routines use Fy and Fu in
        ''' place of tabulated stresses.
        ''' </summary>
        Public ASTM_Type As Integer
        Public Const Type_NotDefined As Integer = 0
        Public Const Type_A325X As Integer = 1
        Public Const Type_A490X As Integer = 2
        Public Const Type_A325N As Integer = 3
        Public Const Type_A490N As Integer = 4
        Public Const Type_Grade60 As Integer = 5
        Public Const TYPE_A307 As Integer = 6
        Public Const TYPE_A449 As Integer = 7

        ''' <summary>
        ''' Copies field by field, so a new field must be added here as well as to WriteToXML,
        ''' ReadFromXML and ModifyUnits, or it is lost on copy.
        ''' </summary>
        Public Function Clone() As Bolt
            Dim newbolt As New Bolt
            newbolt.Name = Me.Name
            newbolt.Diam = Me.Diam
            newbolt.HeadDiam = Me.HeadDiam
            newbolt.HeadThick = Me.HeadThick
            newbolt.Ast = Me.Ast
            newbolt.Fy = Me.Fy
            newbolt.Fu = Me.Fu
            newbolt.ASTM_Type = Me.ASTM_Type
            Return newbolt
        End Function
        ''' <summary>
        ''' Returns the design tension force. It passes zero shear to FTensionBoltLRFD, so the
        ''' interaction term drops out and the result is the factored tension stress times Ast.
        ''' </summary>
        Function FTensionBoltULT(ByRef MyXMLR As MOD_XmlResults.MyXML_Result,
                             ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim MyRFD As Double = 0.75
            Dim TempF As Double
            Dim MyConv As Double

            ' Any positive code takes the tabulated path; zero or a negative code falls to the Fu
            ' branch.
            If ASTM_Type > 0 Then
                ' Grade 60 studs use a resistance factor of 0.9; every other graded bolt keeps
                ' 0.75.
                If ASTM_Type = 5 Then MyRFD = 0.9
                ' For graded bolts the strength comes from the tabulated ksi values. Unit system
                ' 1, index 0 of UnitConvert, is the inch and ksi base those values are written in.
                ' The stress and area ratios convert the returned strength and Ast between the
                ' project units and that base, so the product is in kips.
                TempF = FTensionBoltLRFD(ASTM_Type, 0, MyRFD, MyXMLR, MyI) * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc * Ast * UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
                MyXMLR.Add_SimpleEqual("Design bolt tension F", "t.bolts", "A x ft = " & Math.Round(TempF, 2), "kips")
                ' Scales the force from the base units into the project's force units. With unit
                ' system 1 both indices are 0, so MyConv is 1.
                MyConv = UnitConvert(0).F / UnitConvert(MyI.UnitSystem - 1).F
                TempF *= MyConv
                MyXMLR.Add_SimpleEqual("Design bolt tension F", "t.bolts", Math.Round(TempF, MyI.RoundF), MyI.UnitF)
            Else
                ' MyRFD is always 0.75 here, because only type 5 changes it. ConvAE and ConvE are
                ' project factors applied to the area and the result.
                TempF = Ast * MyI.ConvAE * Fu * MyRFD * MyI.ConvE
                MyXMLR.Add_SimpleEqual("Design bolt tension F", "t.bolts", "0.75 x A x fu = " & Math.Round(TempF, MyI.RoundF), MyI.UnitF)
            End If
            Return TempF
        End Function
        ''' <summary>
        ''' Returns an empty string for 0 and for any unknown code. Default bolts of such a type
        ''' would then get names that begin with "-".
        ''' </summary>
        Function Return_ASTM_DES(ByRef ASTM1 As Integer)
            Dim stype As String = ""
            Select Case ASTM1
                Case Type_A325N
                    stype = "A325N"
                Case Type_A325X
                    stype = "A325X"
                Case Type_A490N
                    stype = "A490N"
                Case Type_A490X
                    stype = "A490X"
                Case Type_Grade60
                    stype = "Fy= 60ksi"
                Case TYPE_A307
                    stype = "A308"
                Case TYPE_A449
                    stype = "A449"
            End Select
            Return stype
        End Function
        ''' <summary>
        ''' Returns an allowable tension stress reduced by shear, sqrt(F^2 - k x fv^2), using plain
        ''' ksi constants with no unit conversion. Example for A325X with fv = 20: 44^2 = 1936, 2.15
        ''' x 400 = 860, and sqrt(1076) = 32.8. A code matching no case returns the default 0.
        ''' </summary>
        Function FTensionBoltASD(ByVal MyType As Integer, ByVal MyShearStress As Double) As Double
            Select Case MyType
                Case Type_NotDefined ' A307
                    ' Type 0 takes its base stress as 0.6 x Fy from this bolt, not from a
                    ' tabulated value.
                    FTensionBoltASD = (0.6 * Fy) ^ 2 - 2.15 * (MyShearStress) ^ 2
                    ' A negative radicand means shear alone uses up the capacity. Clamping to 0
                    ' also avoids NaN from raising a negative number to 0.5.
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case Type_A325X
                    FTensionBoltASD = 44 ^ 2 - 2.15 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case Type_A490X
                    FTensionBoltASD = 54 ^ 2 - 1.82 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case Type_A325N
                    FTensionBoltASD = 44 ^ 2 - 4.39 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case Type_A490N
                    FTensionBoltASD = 54 ^ 2 - 3.75 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case Type_Grade60, TYPE_A307
                    FTensionBoltASD = 39.6 ^ 2 - 4.39 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If
                Case TYPE_A449 ' A449
                    FTensionBoltASD = 59.400000000000006 ^ 2 - 4.39 * (MyShearStress) ^ 2
                    If FTensionBoltASD >= 0 Then
                        FTensionBoltASD = FTensionBoltASD ^ 0.5
                    Else
                        FTensionBoltASD = 0
                    End If

            End Select
        End Function
        ''' <summary>
        ''' MyType is a Double that is compared numerically with the integer constants. A value that
        ''' is not a whole code matches no case and returns 0. Only type 0 depends on the bolt,
        ''' taking 0.4 x Fu; the rest are fixed ksi values.
        ''' </summary>
        Function FShearBoltASD(ByVal MyType As Double) As Double
            Select Case MyType
                Case Type_NotDefined ' A307
                    FShearBoltASD = Fu * 0.4
                Case Type_A325X
                    FShearBoltASD = 30
                Case Type_A490X
                    FShearBoltASD = 40
                Case Type_A325N
                    FShearBoltASD = 21
                Case Type_A490N
                    FShearBoltASD = 28
                Case Type_Grade60 ' Grade 60 steel pass through A325X
                    FShearBoltASD = 24
                Case TYPE_A307
                    FShearBoltASD = 18
                Case TYPE_A449
                    FShearBoltASD = 36
            End Select
        End Function
        ''' <summary>
        ''' Computes the nominal tension stress reduced by concurrent shear, Fn = sqrt(Fnt^2 - k x
        ''' fv^2), reports each step, then returns Fn times MyFreduction. Shear and Fu arrive in
        ''' project stress units; the tabulated constants and the report work in ksi.
        ''' </summary>
        Function FTensionBoltLRFD(ByVal MyType As Integer,
                              ByVal MyShearStressB As Double,
                              ByVal MyFreduction As Double,
                              ByRef MyXMLR As MOD_XmlResults.MyXML_Result,
                              ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ' From Spec J3.7
            'In bearing-type connection, threads permitted in the shear planes
            'F'nt = F'nv = 48 ksi for A307 bolts, except for door grade 60 studs
            '                = 54 ksi for A449 bolts
            'In bearing-type connections where the shear plane passes through the threaded portion of the bolt;
            'For an A307 door stud frf= 40ksi
            'F'nt = F'nv = 45 ksi' for A449 bolts
            Dim Fn As Double
            Dim FNU As Double = Me.Fu
            Dim MSB As Double = MyShearStressB
            Dim My_SIG1 As String
            ' Unit system 1 is already ksi. Other systems have their shear stress and Fu converted
            ' into ksi so they can be combined with the constants below.
            If MyI.UnitSystem > 1 Then
                MSB *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                FNU *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If

            Select Case MyType
                Case 0
                    Fn = FNU ^ 2 - 3.54 * MSB ^ 2
                Case 1 ' A325X
                    MyXMLR.Add_SimpleText("Bolts are A325X (threads excluded in shear plane), with area A= " & Math.Round(Ast, MyI.RoundA) & MyI.UnitA)
                    ' Example with a shear stress of 30 ksi: 8100 - 2.25 x 900 = 6075, and sqrt
                    ' gives 77.94 ksi.
                    Fn = 90 ^ 2 - 2.25 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        ' Appends a raw row directly to MyRow that shows the interaction formula
                        ' and the resulting ksi value.
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.bolts'/>" &
                                     "<x v='= (90'/><e v='2'/><x v='- 2.25 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        ' Shear alone exceeds the interaction limit, so the bolt gets no tension
                        ' strength, and the report records a zero.
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If
                Case 2 'A490X
                    MyXMLR.Add_SimpleText("Bolts are A490X (threads excluded in shear plane), with area A= " & Math.Round(Ast, MyI.RoundA) & MyI.UnitA)
                    Fn = 113 ^ 2 - 2.27 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.bolts'/>" &
                                     "<x v='= (113'/><e v='2'/><x v='- 2.27 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If
                Case 3 'A325N 
                    MyXMLR.Add_SimpleText("Bolts are A325N (threads included in shear plane), with area A= " & Math.Round(Ast, MyI.RoundA) & MyI.UnitA)
                    Fn = 90 ^ 2 - 3.25 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.bolts'/>" &
                                     "<x v='= (90'/><e v='2'/><x v='- 3.25 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If
                Case 4 'A490N
                    MyXMLR.Add_SimpleText("Bolts are A490N (threads included in shear plane), with area A= " & Math.Round(Ast, MyI.RoundA) & MyI.UnitA)
                    Fn = 113 ^ 2 - 3.54 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.bolts'/>" &
                                     "<x v='= (113'/><e v='2'/><x v='- 3.54 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                      "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If
                ' Types 5 and 6 share the 60 ksi base and the 3.54 factor and label the result
                ' with the studs subscript; unlike the bolt types, they add no descriptive text
                ' line.
                Case 5 'A493 G60 studs - not shear in thread plane
                    Fn = 60 ^ 2 - 3.54 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.studs'/>" &
                                     "<x v='= (60'/><e v='2'/><x v='- 3.54 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If

                Case 6 ' A308

                    Fn = 60 ^ 2 - 3.54 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.studs'/>" &
                                     "<x v='= (60'/><e v='2'/><x v='- 3.54 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If
                ' A449 uses a 90 ksi base with the 3.54 factor from the threads-included cases.
                Case TYPE_A449
                    Fn = 90 ^ 2 - 3.54 * MSB ^ 2
                    If Fn >= 0 Then
                        Fn = Fn ^ 0.5
                        MyXMLR.MyRow.Add("<row><c><x v='Design tension f'/><s v='t.studs'/>" &
                                     "<x v='= (90'/><e v='2'/><x v='- 3.54 " & GREEK_Sigma & "'/><s v='shear'/><e v='2'/><x v=')'/><e v='2'/><x v='= " & Math.Round(Fn, 2) & "ksi'/>" &
                                     "</c></row>")
                    Else
                        Fn = 0
                        MyXMLR.Add_SimpleEqual("Shear stress exceeds permissible values, tension strength f", "t", 0, "ksi")
                    End If

            End Select

            ' The reported factored stress is still in ksi, because the conversion back happens
            ' after this line.
            My_SIG1 = Math.Round(MyFreduction, 3) & " x " & Math.Round(Fn, 2) & "ksi = " & Math.Round(Fn * MyFreduction, 2)
            MyXMLR.Add_SimpleEqual("f", "t", My_SIG1, " ksi")
            If MyI.UnitSystem > 1 Then
                ' Reverses the earlier conversion, so the returned stress is in project units.
                ' FTensionBoltULT multiplies by the inverse ratio, which brings it back to ksi.
                Fn *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            Return Fn * MyFreduction
        End Function
        ''' <summary>
        ''' Returns the tabulated nominal shear stress in ksi times the factor, with no unit
        ''' conversion. Type 0 and unmatched codes fall through and return 0.
        ''' </summary>
        Function FShearBoltLRFD(ByVal MyType As Double, ByVal MyFreduction As Double) As Double
            Select Case MyType

                Case Type_A325X
                    Return 60 * MyFreduction
                Case Type_A490X
                    Return 75 * MyFreduction
                Case Type_A325N
                    Return 48 * MyFreduction
                Case Type_A490N
                    Return 60 * MyFreduction
                Case Type_Grade60 ' Grade 60 steel pass through A325X
                    Return 36 * MyFreduction
                Case TYPE_A307
                    Return 18 * MyFreduction
                Case TYPE_A449 ' A449
                    Return 54 * MyFreduction
            End Select
        End Function
        ''' <summary>
        ''' This overload adds type 0 and, for unit systems other than 1, converts the tabulated ksi
        ''' values into project stress units.
        ''' </summary>
        Function FShearBoltLRFD(ByVal MyType As Double,
                                ByVal MyFreduction As Double,
                                  ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Fns As Double
            ' Stays 1 for type 0, because Fu is already held in project units.
            Dim cFactor As Double = 1.0
            Select Case MyType

                Case Type_NotDefined
                    Fns = 0.6 * Fu

                Case Type_A325X
                    Fns = 60
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case Type_A490X
                    Fns = 75
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case Type_A325N
                    Fns = 48
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case Type_A490N
                    Fns = 60
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case Type_Grade60 ' Grade 60 steel pass through A325X
                    Fns = 36
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case TYPE_A307
                    Fns = 18
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

                Case TYPE_A449 ' A449
                    Fns = 54
                    If MyI.UnitSystem > 1 Then cFactor = UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

            End Select
            ' Example for A325N with factor 0.75 in unit system 1: 48 x 0.75 x 1 = 36 ksi.
            Return Fns * MyFreduction * cFactor
        End Function

        ''' <summary>
        ''' Appends to B without clearing it: seven Grade 60 bar-sized entries, then eight sizes
        ''' each of A325N, A490N and A307, for 31 bolts added.
        ''' </summary>
        Public Shared Sub SetDefaultAllAstmBolts(ByRef B As List(Of Bolt), ByRef MyI As MODprojectInfo.ProjectInformation)
            SetDefaultUSbarSize(B, Bolt.Type_Grade60, MyI)
            SetDefaultASTMbolts(B, Bolt.Type_A325N, MyI)
            SetDefaultASTMbolts(B, Bolt.Type_A490N, MyI)
            SetDefaultASTMbolts(B, Bolt.TYPE_A307, MyI)

        End Sub

        ''' <summary>
        ''' Builds eight diameters from 0.625 to 1.5 in, in steps of 0.125. Inch values are computed
        ''' first and then scaled by dx and da into project units.
        ''' </summary>
        Public Shared Sub SetDefaultASTMbolts(ByRef B As List(Of Bolt), ByRef ASTM_TYPE1 As Integer, MyI As MODprojectInfo.ProjectInformation)
            Dim dx As Double = 1.0
            Dim da As Double = 1.0
            If MyI.UnitSystem > 1 Then
                dx = UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                da = UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A
            End If
            For i = 0 To 7
                Dim db As New MOD_Bolts.Bolt
                db.Diam = 0.625# + 0.125# * i
                db.HeadDiam = db.Diam + 0.5
                db.HeadThick = 1.0
                ' The gross area is computed in square inches before scaling; for example, a 1.0
                ' in bolt gives 0.785.
                db.Ast = Math.PI / 4 * db.Diam ^ 2
                db.ASTM_Type = ASTM_TYPE1
                ' The name is built before scaling, so it keeps the inch diameter in every unit
                ' system, as in "A325N-0.875in".
                db.Name = db.Return_ASTM_DES(ASTM_TYPE1) & "-" & db.Diam & "in"
                db.Diam *= dx
                db.HeadDiam *= dx
                db.HeadThick *= dx
                db.Ast *= da
                B.Add(db)
            Next
        End Sub

        ''' <summary>
        ''' Looks up bars #3, #4 and #6 to #10 in the rebar table. The bar diameter and area are
        ''' copied without dx or da scaling, while the head dimensions are converted.
        ''' </summary>
        Public Shared Sub SetDefaultUSbarSize(ByRef B As List(Of Bolt), ByRef ASTM_TYPE1 As Integer, MyI As MODprojectInfo.ProjectInformation)
            Dim dx As Double = 1.0
            Dim da As Double = 1.0
            Dim dR As MOD_Concrete.Rebar
            If MyI.UnitSystem > 1 Then
                dx = UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                da = UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A
            End If
            Dim MySetBarSize() As String = {"#3", "#4", "#6", "#7", "#8", "#9", "#10"}
            Dim i As Integer = -1
            Dim db As MOD_Bolts.Bolt
            For i = 0 To 6
                db = New MOD_Bolts.Bolt
                ' RebarFrom looks up the entry by its size label in MOD_Concrete.Rebars; its D and
                ' Ast become the bolt's geometry.
                dR = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, MySetBarSize(i))
                db.Name = dR.Name & "/Diam.= " & Math.Round(dR.D, 3) & MyI.UnitD
                db.Diam = dR.D
                ' Makes the head 0.5 in wider than the bar and 1 in thick, each converted by dx
                ' and rounded to three decimals.
                db.HeadDiam = db.Diam + Math.Round(0.5 * dx, 3)
                db.HeadThick = Math.Round(1 * dx, 3)
                db.Ast = dR.Ast
                db.ASTM_Type = ASTM_TYPE1
                B.Add(db)
            Next
        End Sub

        ''' <summary>
        ''' Writes a wrapper element with an ID attribute and one child per bolt. Each child ID is
        ''' the bolt's 0-based position in L, converted to a string.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of Bolt), ByRef ID As String, Optional ByRef GENNAME As String = "SteelBoltList")
            Dim IDS As Integer = -1

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            For Each BT As Bolt In L
                IDS = IDS + 1
                BT.WriteToXML(w, IDS)
            Next

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Takes the wrapper's child nodes and appends a new Bolt for each "SteelBolt" element,
        ''' skipping every other element. L is not cleared, so loading into a filled list adds to
        ''' it.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of Bolt))
            Dim tx As XmlNode
            Dim BT As Bolt
            For Each tx In wn
                Select Case tx.LocalName
                    Case "SteelBolt"
                        BT = New Bolt
                        BT.ReadFromXML(tx)
                        L.Add(BT)
                End Select
            Next tx
        End Sub
        ''' <summary>
        ''' Numbers are converted to strings implicitly under Option Strict Off, which follows the
        ''' current culture. ReadFromXML uses the same conversion, so files read back correctly
        ''' under the same culture setting.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SteelBolt")
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Name", Name)
            x.WriteElementString("Diam", Diam)
            x.WriteElementString("HeadDiam", HeadDiam)
            x.WriteElementString("HeadThick", HeadThick)
            x.WriteElementString("Ast", Ast)
            x.WriteElementString("Fy", Fy)
            x.WriteElementString("Fu", Fu)
            x.WriteElementString("ASTM_Type", ASTM_Type)
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unknown child elements are ignored, and a missing element leaves that field at its
        ''' initializer default, so a partial element still loads.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As XmlNode)
            Dim tx As XmlNode
            For Each tx In x1.ChildNodes
                Select Case tx.LocalName
                    Case "Name"
                        Name = tx.InnerText
                    Case "Diam"
                        Diam = tx.InnerText
                    Case "HeadDiam"
                        HeadDiam = tx.InnerText
                    Case "HeadThick"
                        HeadThick = tx.InnerText
                    Case "Ast"
                        Ast = tx.InnerText
                    Case "Fy"
                        Fy = tx.InnerText
                    Case "Fu"
                        Fu = tx.InnerText
                    Case "ASTM_Type"
                        ASTM_Type = tx.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Scales the geometry and strengths by the factors in u; ASTM_Type is untouched. Lengths
        ''' and areas are rounded to one more decimal than u's display precision, and stresses to
        ''' rfc.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)
            Ast *= u.A
            Diam *= u.D
            HeadDiam *= u.D
            HeadThick *= u.D
            Fy *= u.fc
            Fu *= u.fc
            If DoRound Then
                Ast = Math.Round(Ast, u.rA + 1)
                Diam = Math.Round(Diam, u.rD + 1)
                HeadDiam = Math.Round(HeadDiam, u.rD + 1)
                HeadThick = Math.Round(HeadThick, u.rD + 1)
                Fy = Math.Round(Fy, u.rfc)
                Fu = Math.Round(Fu, u.rfc)
            End If
        End Sub
        ''' <summary>
        ''' Computes tension resistance as 0.63 x Fu x Ast / GammaM2, where ConvFY turns stress
        ''' times area into force. Example: if Fu x Ast x ConvFY is 100 and GammaM2 is 1.25, F1 =
        ''' 50.4.
        ''' </summary>
        Public Function BS_EN1993_Ftrd(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SC As MOD_SteelCodes.Steel_Code, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim F1 As Double = 0.63 * Fu * Ast * MyI.ConvFY / SC.GammaM2
            MyXML.Add_FractionTwoByOne("F", "trd", "0.63 f", "u", "", "A", "st.bolt", "", GREEK_GAMMA, "m2", "",
                                        Math.Round(F1, MyI.RoundF + 1), MyI.UnitFy & " per EN1993")
            Return F1

        End Function
        ''' <summary>
        ''' Uses the same form as the tension resistance, with 0.6 in place of 0.63.
        ''' </summary>
        Public Function BS_EN1993_Fvrd(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SC As MOD_SteelCodes.Steel_Code, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            'per en 1993 eq 6.2
            Dim F1 As Double = 0.6 * Fu * Ast * MyI.ConvFY / SC.GammaM2
            MyXML.Add_FractionTwoByOne("F", "vrd", "0.6 f", "u", "", "A", "st.bolt", "", GREEK_GAMMA, "m2", "",
                                              Math.Round(F1, MyI.RoundF + 1), MyI.UnitFy & " per EN1993")
            Return F1

        End Function
        ''' <summary>
        ''' Reports the tension, combined and shear ratios and returns VP2, the larger of the
        ''' combined and tension ratios. The allowable tension force goes back through ForceAllowT.
        ''' </summary>
        Public Function BS_EN1993_Check(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SC As MOD_SteelCodes.Steel_Code, ByRef ForceT As Double, ByRef ForceV As Double, ByRef ForceAllowT As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim VT1 As Double
            Dim VV1 As Double
            Dim VP1 As Double
            Dim VP2 As Double
            Dim Ftrd As Double = BS_EN1993_Ftrd(MyI, SC, MyXML)
            Dim Fvst As Double = BS_EN1993_Fvrd(MyI, SC, MyXML)
            ' For zero or negative ForceT, VT1 keeps its initial 0, so the combined ratio controls
            ' the maximum below.
            If ForceT >= 0 Then
                VT1 = ForceT / Ftrd
                MyXML.Add_FractionSimple("rat", "bolt.t", "", "F", "tension.ULS", "", "", "F", "trd", "", "", Math.Round(VT1, 3), " initial stress check for tension")
            Else
                MyXML.Add_SimpleEqual("rat", "bolt.t", "0", " no tension")

            End If
            ' Combined ratio. Example: Ft 50, Ftrd 100, Fv 30, Fvrd 90 gives 30/90 + 50/140 =
            ' 0.690. This exceeds the tension-only ratio of 0.5, so the combined branch below sets
            ' the capacity.
            VV1 = ForceV / Fvst + Math.Max(ForceT, 0.0) / (1.4 * Ftrd)
            MyXML.Add_OneParameterMergeTwoParameterFraction("rat", "comb", "rat.bolt.t/1.4", "", "+", "F", "shear.ULS", "F", "vrd", Math.Round(VV1, 3), " combined tension-shear stress check")

            ' This shear-only ratio also sets how much tension capacity remains in the combined
            ' branch.
            VP1 = Math.Abs(ForceV) / Fvst
            MyXML.Add_FractionSimple("rat", "bolt.v", "", "F", "shear.ULS", "", "", "F", "vrd", "", "", Math.Round(VP1, 3), " shear only stress check")


            ' Combines the combined and tension ratios only; the shear-only ratio joins just the
            ' reported VP3.
            VP2 = Math.Max(VV1, VT1)
            MyXML.Add_TwoParameterMaxComma("rat", "bolt.max1", "rat", "comb", "rat", "bolt.t", Math.Round(VP2, 3), " max bolt stress check")
            ' A tie goes to the tension branch. In the earlier example, 0.5 < 0.690, so the
            ' combined branch applies.
            If VT1 >= VV1 Then

                ForceAllowT = Ftrd
                MyXML.Add_SimpleEqual("F", "bolt.cap.T", Math.Round(ForceAllowT, MyI.RoundF + 1), MyI.UnitF & " tension check controls")

            Else
                ' Solves Fv/Fvrd + Ft/(1.4 x Ftrd) = 1 for Ft. Example: shear ratio 1/3 and Ftrd
                ' 100 give (1 - 0.333) x 140 = 93.3. The clamp gives 0 when shear alone is over
                ' capacity.
                ForceAllowT = (1 - VP1) * 1.4 * Ftrd
                ForceAllowT = Math.Max(ForceAllowT, 0.0)
                MyXML.Add_ThreeParameterMerge("F", "bolt.cap.T", "F", "trd", "", "", "1.4 (", "1", "", "", "-", "rat", "v.bolt", "", ")",
                  Math.Round(ForceAllowT, MyI.RoundF + 1), MyI.UnitF & " from combined check")

            End If
            ' VP3 includes the shear-only ratio but is only reported; callers receive VP2.
            Dim VP3 As Double = Math.Max(VP2, VP1)
            MyXML.Add_TwoParameterMaxComma("rat", "bolt.max", "rat", "bolt.max1", "rat", "bolt.v", Math.Round(VP3, 3), " max bolt stress check")
            Return VP2
        End Function

    End Class
#End Region
End Module
End Namespace
