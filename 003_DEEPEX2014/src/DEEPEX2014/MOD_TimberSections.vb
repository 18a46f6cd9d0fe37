' Holds the geometry, material index and optional custom allowable stresses of timber sections,
' which are either circular or rectangular. It converts that data to and from delimited text, to
' and from XML, and between unit systems, and it can make copies. The text readers take fields in
' exactly the order the text writers emit them, and they move a shared cursor n forward through
' one string, so a reader must start where the matching writer's output begins. Area and second
' moments come from D and b. Stiffness, modulus and weight combine those values with the material
' entry at TimbMatIndex and the conversion factors held in ProjectInformation.
Option Strict Off
Imports System.Xml
Namespace DEEPEX2014
Public Module MOD_TimberSections
    Public Class TimberSection
        Public Name As String
        ''' <summary>
        ''' SectionType 0 is treated as circular by ReturnIxx, ReturnIyy and RecalculateProperties,
        ''' with D as the diameter. Any other value means a rectangle of depth D and width b.
        ''' </summary>
        Public SectionType As Integer = 1
        Public A As Double
        Public D As Double
        Public b As Double
        Public TimbMatIndex As Integer
        '-------------custom grades and species
        Public UseCustomAllowableStresses As Boolean
        Public Fb As Double 'lbs/in^2
        Public Fc As Double
        Public Fv As Double
        Public GradeType As Integer = 2 'see MOD_AWSC_Materials for deffinition
        Public WoodType As Integer 'see MOD_AWSC_Materials
        Public Sub New()


        End Sub
        ''' <summary>
        ''' Builds a rectangular section with A = D*b and a name of the form "RE" &amp; D &amp; "x"
        ''' &amp; b. For example, (6, 8) gives A = 48 and Name "RE6x8". SectionType keeps its
        ''' default of 1.
        ''' </summary>
        Public Sub New(d1 As Double, b1 As Double)
            D = d1
            b = b1
            A = D * b
            Name = "RE" & CStr(D) & "x" & CStr(b)
        End Sub
        ''' <summary>
        ''' T2 is ByRef and is replaced by a new instance, so the caller's variable ends up pointing
        ''' at a fresh object holding copies of every field. The object it held before is left
        ''' untouched.
        ''' </summary>
        Public Sub CopyTo(ByRef T2 As DEEPEX2014.MOD_TimberSections.TimberSection)
            T2 = New DEEPEX2014.MOD_TimberSections.TimberSection
            T2.Name = Name
            T2.SectionType = SectionType
            T2.A = A
            T2.D = D
            T2.b = b
            T2.TimbMatIndex = TimbMatIndex
            T2.UseCustomAllowableStresses = UseCustomAllowableStresses
            T2.Fb = Fb
            T2.Fc = Fc
            T2.Fv = Fv
            T2.GradeType = GradeType
            T2.WoodType = WoodType
        End Sub
        ''' <summary>
        ''' MemberwiseClone makes shallow copies, which is enough here because every field is a
        ''' value type or a string. The output keeps the input order.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of TimberSection)) As List(Of DEEPEX2014.MOD_TimberSections.TimberSection)
            Dim o As New List(Of TimberSection)
            For Each s As TimberSection In L
                o.Add(s.MemberwiseClone)
            Next
            Return o
        End Function
        ''' <summary>
        ''' Lengths are scaled by U.Dx and area by U.A on their own, rather than recomputing A from
        ''' D*b. Rounding to U.rDx and U.rA decimal places happens only when DoRound is True. Each
        ''' call applies the conversion again, so calling twice converts twice.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            D *= U.Dx
            b *= U.Dx
            A *= U.A
            If DoRound = True Then
                D = Math.Round(D, U.rDx)
                b = Math.Round(b, U.rDx)
                A = Math.Round(A, U.rA)
            End If
        End Sub
        Public Shared Sub ModifyUnits(ByRef T As List(Of TimberSection), ByRef U As UnitConversion, ByRef DoRound As Boolean)

            For Each s As TimberSection In T
                s.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Writes Name on its own line, then the other fields separated by DIVS and ending in a
        ''' line break, in the order FromString expects. An empty Name is replaced on the object
        ''' itself by a single space, so the name line is never empty. MyVER is not used.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String


            If Name = "" Then Name = " "

            Dim mystring As String = Name & vbCrLf
            mystring = mystring & SectionType & DIVS
            mystring = mystring & A & DIVS
            mystring = mystring & D & DIVS
            mystring = mystring & b & DIVS
            mystring = mystring & TimbMatIndex & DIVS
            mystring = mystring & UseCustomAllowableStresses & DIVS
            mystring = mystring & GradeType & DIVS
            mystring = mystring & WoodType & DIVS
            mystring = mystring & Fb & DIVS
            mystring = mystring & Fc & DIVS
            mystring = mystring & Fv & vbCrLf
            Return mystring
        End Function
        ''' <summary>
        ''' Gives b*D^3/12 for a rectangle; for example, b = 4 and D = 6 give 4*216/12 = 72. A
        ''' circle gives π*D^4/64 and ignores b.
        ''' </summary>
        Public Function ReturnIxx() As Double
            Dim mval As Double
            mval = b * D ^ 3 / 12.0#
            If SectionType = 0 Then 'circular
                mval = Math.PI * (D ^ 4 / 64)
            End If
            Return mval
        End Function
        ''' <summary>
        ''' Same as ReturnIxx with the axes swapped: D*b^3/12. With D = 6 and b = 4 that is 6*64/12
        ''' = 32. A circle gives the same value as ReturnIxx.
        ''' </summary>
        Public Function ReturnIyy() As Double
            Dim myval As Double
            myval = D * b ^ 3 / 12
            If SectionType = 0 Then 'circular
                myval = Math.PI * (D ^ 4 / 64)
            End If
            Return myval
        End Function
        ''' <summary>
        ''' Consumes fields in the order ToString writes them and advances n past each one. Under
        ''' Option Strict Off each piece of text is converted implicitly to the field's type, so a
        ''' malformed field throws at its assignment. MyVER is not used.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef MyVER As Double, ByRef DIVS As Char, ByRef n As Integer)

            Name = GetTextToCharNew(e, n, vbCrLf)
            SectionType = GetTextToCharNew(e, n, DIVS)
            A = GetTextToCharNew(e, n, DIVS)
            D = GetTextToCharNew(e, n, DIVS)
            b = GetTextToCharNew(e, n, DIVS)
            TimbMatIndex = GetTextToCharNew(e, n, DIVS)
            UseCustomAllowableStresses = GetTextToCharNew(e, n, DIVS)
            GradeType = GetTextToCharNew(e, n, DIVS)
            WoodType = GetTextToCharNew(e, n, DIVS)
            Fb = GetTextToCharNew(e, n, DIVS)
            Fc = GetTextToCharNew(e, n, DIVS)
            Fv = GetTextToCharNew(e, n, vbCrLf)

        End Sub
        ''' <summary>
        ''' A circle uses π*D²/4, so D = 10 gives about 78.54. A rectangle uses D*b.
        ''' </summary>
        Public Sub RecalculateProperties()
            If SectionType = 0 Then
                A = Math.PI * (D ^ 2) / 4.0#
            Else
                A = D * b
            End If

        End Sub
        ''' <summary>
        ''' Output is a header line, then the index of the last entry, then each section, then an
        ''' end marker. Three sections write 2, and an empty list writes -1 with no section lines.
        ''' </summary>
        Public Shared Function TimberSectionsToString(ByRef T As List(Of MOD_TimberSections.TimberSection), ByRef MyVER As Double, ByRef DIVS As Char, ByRef AddDescribe As String) As String
            Dim T0 As Integer
            Dim mystring As String = "*TimberSectionData: " & AddDescribe & vbCrLf
            T0 = T.Count - 1
            mystring = mystring & T0 & vbCrLf
            If T0 >= 0 Then
                For Each s As TimberSection In T
                    mystring = mystring & s.ToString(MyVER, DIVS)
                Next
            End If
            mystring = mystring & "*End of timber section data" & vbCrLf
            Return mystring
        End Function
        ''' <summary>
        ''' The first read skips the header line and the second reads the last index. The loop runs
        ''' T0+1 times, which is zero times for -1. The final read consumes the end marker line,
        ''' leaving n ready for whatever follows. T is cleared before it is filled.
        ''' </summary>
        Public Shared Sub TimberSectionsFromString(ByRef e As String, ByRef T As List(Of TimberSection), ByRef MyVER As Double, ByRef DIVS As Char, ByRef n As Integer)
            Dim T0 As Integer = -1
            GetTextToCharNew(e, n, vbCrLf)
            T0 = GetTextToCharNew(e, n, vbCrLf)
            T.Clear()


            For i = 0 To T0
                Dim FE As New TimberSection
                FE.FromString(e, MyVER, DIVS, n)
                T.Add(FE)
            Next

            GetTextToCharNew(e, n, vbCrLf)
        End Sub
        ''' <summary>
        ''' The 13 default sizes are given in unit system 1. If the project uses another system,
        ''' each section is converted with rounding.
        ''' </summary>
        Public Shared Function SetDefaultPostList(ByRef MyI As ProjectInformation) As List(Of MOD_TimberSections.TimberSection)
            Dim mylist As New List(Of TimberSection)
            mylist.Add(New TimberSection(4.0#, 4.0#))
            mylist.Add(New TimberSection(4.0#, 6.0#))
            mylist.Add(New TimberSection(6.0#, 4.0#))
            mylist.Add(New TimberSection(6.0#, 6.0#))
            mylist.Add(New TimberSection(6.0#, 8.0#))
            mylist.Add(New TimberSection(8.0#, 6.0#))
            mylist.Add(New TimberSection(8.0#, 8.0#))
            mylist.Add(New TimberSection(8.0#, 10.0#))
            mylist.Add(New TimberSection(10.0#, 8.0#))
            mylist.Add(New TimberSection(10.0#, 10.0#))
            mylist.Add(New TimberSection(10.0#, 12.0#))
            mylist.Add(New TimberSection(12.0#, 10.0#))
            mylist.Add(New TimberSection(12.0#, 12.0#))
            If MyI.UnitSystem <> 1 Then 'we are using metric so convert
                Dim myU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                For Each s As MOD_TimberSections.TimberSection In mylist
                    s.ModifyUnits(myU, True)
                Next
            End If
            Return mylist
        End Function
        ''' <summary>
        ''' Multiplies the area by the square of MyI.ConvDX and then by g of the material at
        ''' TimbMatIndex. TimbMatIndex must be a valid index into TIMB.
        ''' </summary>
        Public Function GetWeight(ByRef TIMB() As StructuralMaterial, ByRef MyI As ProjectInformation) As Double
            Return A * MyI.ConvDX ^ 2 * TIMB(TimbMatIndex).g
        End Function
        ''' <summary>
        ''' Multiplies Ixx by the material's E, then by MyI.ConvFY and by the square of MyI.ConvDX.
        ''' </summary>
        Public Function ReturnEI(ByRef MyI As ProjectInformation, ByRef Timber() As StructuralMaterial) As Double
            Dim E1 As Double
            E1 = ReturnIxx() * Timber(TimbMatIndex).E
            E1 = E1 * MyI.ConvFY * MyI.ConvDX ^ 2

            Return E1
        End Function
        ''' <summary>
        ''' Multiplies the material's E by MyI.ConvFY and divides by the square of MyI.ConvDX.
        ''' </summary>
        Public Function ReturnE(ByRef MyI As ProjectInformation, ByRef Timber() As StructuralMaterial) As Double

            Dim myEE As Double = Timber(TimbMatIndex).E
            myEE = myEE * MyI.ConvFY / (MyI.ConvDX ^ 2)
            Return myEE

        End Function
        ''' <summary>
        ''' Each element is cast to TimberSection by the For Each, so any other kind of element
        ''' throws at runtime. The same objects are added to SEC, not copies, and SEC is cleared
        ''' first.
        ''' </summary>
        Public Shared Sub PassFromObjectToList(ByRef T As List(Of Object), ByRef SEC As List(Of MOD_TimberSections.TimberSection))
            SEC.Clear()
            For Each s As TimberSection In T
                SEC.Add(s)
            Next
        End Sub


        ''' <summary>
        ''' Wraps the sections in one GENNAME element carrying the given ID. Each child's ID is its
        ''' position (0, 1, 2, and so on), converted implicitly to text.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of TimberSection))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            Dim NN As Integer = -1
            For Each s As TimberSection In L
                NN += 1
                s.WriteToXML(wn, "TimberSection", NN)
            Next

            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only child nodes named "TimberSection" are read; any other node is skipped. L is cleared
        ''' first.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of TimberSection))
            L.Clear()
            For Each nn As System.Xml.XmlNode In wn
                Select Case nn.LocalName
                    Case "TimberSection"
                        Dim tx As New TimberSection
                        tx.ReadXML(nn.ChildNodes)
                        L.Add(tx)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Numbers and the Boolean are written through implicit conversion to text. GradeType and
        ''' WoodType come after Fv here, unlike in the text format, but ReadXML matches fields by
        ''' element name, so their order does not matter.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("SectionType", SectionType)
            wn.WriteElementString("A", A)
            wn.WriteElementString("D", D)
            wn.WriteElementString("b", b)
            wn.WriteElementString("TimbMatIndex", TimbMatIndex)
            wn.WriteElementString("UseCustomAllowableStresses", UseCustomAllowableStresses)
            wn.WriteElementString("Fb", Fb)
            wn.WriteElementString("Fc", Fc)
            wn.WriteElementString("Fv", Fv)
            wn.WriteElementString("GradeType", GradeType)
            wn.WriteElementString("WoodType", WoodType)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' A field whose element is absent keeps its current value; on a new instance GradeType,
        ''' for example, stays 2. Element names that are not listed are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each nn As System.Xml.XmlNode In wn
                Select Case nn.LocalName
                    Case "Name"
                        Name = nn.InnerText

                    Case "SectionType"
                        SectionType = nn.InnerText


                    Case "A"
                        A = nn.InnerText


                    Case "D"
                        D = nn.InnerText


                    Case "b"
                        b = nn.InnerText


                    Case "TimbMatIndex"
                        TimbMatIndex = nn.InnerText


                    Case "UseCustomAllowableStresses"
                        UseCustomAllowableStresses = nn.InnerText


                    Case "Fb"
                        Fb = nn.InnerText


                    Case "Fc"
                        Fc = nn.InnerText


                    Case "Fv"
                        Fv = nn.InnerText


                    Case "GradeType"
                        GradeType = nn.InnerText


                    Case "WoodType"
                        WoodType = nn.InnerText

                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
