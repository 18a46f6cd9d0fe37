' Models triaxial shear tests: each TriaxialTest holds header details, per-instrument calibration,
' excitation, zero and limit constants, and a list of TriaxialInstrumentReading samples parsed
' from tab-delimited text by one of three importers. Calculate_Test_Results turns each sample's
' raw READ values into load, displacement, pressures, axial strain, corrected area, effective and
' total stresses, p and q, measured from reading 0. It then lets AutoStrengthEstimate pick a
' failure reading whose values fill the summary fields. The order is therefore import, then
' calculate, then use the failure values, the limit check, graph ranges or array accessors. Tests,
' readings and TriaxialStrengthEstimateSettings round-trip through paired XML writers and readers
' and copy through Clone, UnitConversion factors rescale a test in place, and shared helpers
' derive axis ranges, grid divisions and failure-value statistics across a list of tests.
Imports System.Xml
Imports DEEPEX2014.MOD_GeotechTest

Namespace DEEPEX2014
''' <summary>
''' Module members are shared and reachable without qualification wherever the namespace is
''' imported, so the settings field below is one program-wide object rather than one per test.
''' </summary>
Module MOD_Triaxial

    ''' <summary>
    ''' Built with ResetDefault True, so it starts with CF_Type 0, both CF flags False and TestTypes
    ''' holding Test_Triaxial once; every reference to this field sees the same instance.
    ''' </summary>
    Public TriaxialEstimateSettings As New TriaxialStrengthEstimateSettings(True)

    ''' <summary>
    ''' One specimen test: header text and dimensions, per-instrument constants, the readings, a
    ''' failure summary copied from one chosen reading, moisture data and the options that drive
    ''' AutoStrengthEstimate. Members are public fields that the importers and calculation routines
    ''' write directly.
    ''' </summary>
    Public Class TriaxialTest

        ' parameters
        Public Name As String ' need because will be used to link with other soil tests
        ''' <summary>
        ''' Specimen text from the header's specimen field; the importers store a single space when
        ''' that field is empty.
        ''' </summary>
        Public Specimen As String
        ''' <summary>
        ''' Not set by any importer here; ModifyUnits and both Convert methods scale it as a stress.
        ''' </summary>
        Public SpecimenInitialStress As Double
        ''' <summary>
        ''' Used by Calculate_Test_Results for the initial area PI * Diameter ^ 2 / 4 before the
        ''' strain correction is applied.
        ''' </summary>
        Public Diameter As Double
        ''' <summary>
        ''' Gauge length for axial strain, e1 = 100 * DCDT change / Height, and the divisor of
        ''' eEncoder; a zero height makes both Infinity or NaN in Double arithmetic rather than
        ''' raising an error.
        ''' </summary>
        Public Height As Double

        ''' <summary>
        ''' Filled by the importers when the header date text parses with CDate; otherwise it keeps
        ''' its previous value.
        ''' </summary>
        Public StartTime As DateTime
        ''' <summary>
        ''' The importers store here the text after the second colon-delimited label on the sample
        ''' line, not the first.
        ''' </summary>
        Public SampleNo As String
        ''' <summary>
        ''' The importers fall back to 0 when the text is empty or not a number; unit scaling
        ''' multiplies it by the length factor L, not by D as for the specimen dimensions.
        ''' </summary>
        Public Depth As Double
        ''' <summary>
        ''' Subtracted from the load before division by the area, so it must be in the same units as
        ''' the converted LOAD.
        ''' </summary>
        Public Piston_Correction As Double
        Public Comments As String

        ''' <summary>
        ''' Integer code of the unit system; in this file it is only copied and serialized.
        ''' </summary>
        Public UnitSystem As Integer = 0

        ''' <summary>
        ''' Include_InGraphs filters tests in SetDefault_TestGraphSettings; Include_InStats filters
        ''' them in Calculate_StatisticsForTriaxialTests.
        ''' </summary>
        Public Include_InGraphs As Boolean
        Public Include_InStats As Boolean
        ''' <summary>
        ''' Include_InReports and Include_InAll are only copied and serialized in this file.
        ''' </summary>
        Public Include_InReports As Boolean
        Public Include_InAll As Boolean

        ''' <summary>
        ''' Instrument identifiers from the header's ID row; the importers replace an empty cell
        ''' with one space.
        ''' </summary>
        Public ID_LoadCell As String
        Public ID_DCDT As String
        Public ID_PorePress As String
        Public ID_CellPress As String
        Public ID_LoadFrameEncoder As String

        ''' <summary>
        ''' Calibration factors. For load, DCDT, pore and cell pressure Calculate_Test_Results forms
        ''' (raw - Zero) * CAL / EX; the load frame encoder value is raw / CAL, with no zero offset
        ''' or excitation.
        ''' </summary>
        Public CAL_LoadCell As Double
        Public CAL_DCDT As Double
        Public CAL_PorePress As Double
        Public CAL_CellPress As Double
        Public CAL_LoadFrameEncoder As Double

        ' Excitations
        Public EX_LoadCell As Double
        ''' <summary>
        ''' Excitation divisors paired with the CAL factors; a zero value gives Infinity or NaN
        ''' rather than an exception. The load frame has no excitation field.
        ''' </summary>
        Public EX_DCDT As Double
        Public EX_PorePress As Double
        Public EX_CellPress As Double

        ' Zeroes
        Public Zero_LoadCell As Double
        ''' <summary>
        ''' Zero offsets subtracted from each raw reading before scaling; the load frame has none.
        ''' </summary>
        Public Zero_DCDT As Double
        Public Zero_PorePress As Double
        Public Zero_CellPress As Double

        ''' <summary>
        ''' Lower instrument limits; Inteli_Check compares converted reading values against these
        ''' and the MAX fields.
        ''' </summary>
        Public MIN_LoadCell As Double
        Public MIN_DCDT As Double
        Public MIN_PorePress As Double
        Public MIN_CellPress As Double
        Public MIN_LoadFrame As Double

        ''' <summary>
        ''' Upper instrument limits, paired with the MIN fields in Inteli_Check.
        ''' </summary>
        Public MAX_LoadCell As Double
        Public MAX_DCDT As Double
        Public MAX_PorePress As Double
        Public MAX_CellPress As Double
        Public MAX_LoadFrame As Double


        ' read-in data
        Public Readings As New List(Of TriaxialInstrumentReading)


        ' Test Results Summary
        Public nF As Double
        ''' <summary>
        ''' These summary values are copied by AutoStrengthEstimate from reading nF; nF itself is
        ''' held as a Double and converted with CInt wherever it serves as an index.
        ''' </summary>
        Public qf As Double
        Public pf As Double
        Public s1ef As Double
        Public s3ef As Double
        Public uf As Double
        Public uEf As Double
        Public s1tf As Double
        Public s3tf As Double
        ''' <summary>
        ''' Axial strain in percent at the failure reading.
        ''' </summary>
        Public e1f As Double

        ' Moisture Density
        Public Wet_Density As Double
        ''' <summary>
        ''' The moisture and density fields are only copied and serialized in this file.
        ''' </summary>
        Public Dry_Density As Double
        Public Water_Content As Double
        Public Wt_Spec_tare As Double
        Public Wt_Tare As Double
        ''' <summary>
        ''' Declared As Object so an unset value stays Nothing and WriteToXML skips its element;
        ''' ReadFromXML stores the element text as a String, not a number.
        ''' </summary>
        Public WC_Wt_Wet As Object
        Public WC_Wt_Dry As Object
        Public Wc_Wt_Tare As Object
        ''' <summary>
        ''' Initial saturation in percent.
        ''' </summary>
        Public SaturationInitial As Double '%
        ''' <summary>
        ''' Default of 2.7 unless ReadFromXML overwrites it.
        ''' </summary>
        Public Gs As Double = 2.7
        ''' <summary>
        ''' Object like the WC weights: after ReadFromXML it holds the element text as a String.
        ''' </summary>
        Public eo As Object


        ' Estimate Options
        Public AutoEstimate As Boolean = True
        ''' <summary>
        ''' Upper bound, in readings, on the window length that AutoStrengthEstimate uses for its
        ''' slope test.
        ''' </summary>
        Public nStep As Integer = 20
        ''' <summary>
        ''' AutoStrengthEstimate divides the last reading index by this to scale the window to the
        ''' test length; a zero here makes CInt overflow and the estimate fail.
        ''' </summary>
        Public nDIVmax As Integer = 15
        ''' <summary>
        ''' A window whose q-versus-e1 slope is at or below this value marks failure; the default 0
        ''' means a flat or falling q curve.
        ''' </summary>
        Public LIM_Slope As Double
        Public UseGreatestValue As Boolean ' rather than using a defined failure criteria as the highest stress ratio

        ''' <summary>
        ''' Empty constructor; defaults come from the field initializers, such as nStep 20, nDIVmax
        ''' 15, Gs 2.7 and an empty Readings list.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Rescales a test in place by multiplying each dimensional quantity by a factor from U: S
        ''' for stresses and pressure calibrations, D for displacements, diameter and height, F for
        ''' forces, L for depth and A for area. Strain, obliquity, times and the raw READ values are
        ''' left as they are. Each call multiplies again, so calling twice applies the factors twice
        ''' and the caller must know which units a test is in.
        ''' </summary>
        Public Shared Sub ModifyUnits(ByRef T As TriaxialTest, ByRef U As UnitConversion)

            ' Pressure calibrations take the stress factor, the DCDT and encoder calibrations the
            ' displacement factor and the load cell the force factor, matching the quantity each
            ' calibration yields in Calculate_Test_Results.
            T.CAL_CellPress *= U.S
            T.CAL_PorePress *= U.S
            T.CAL_DCDT *= U.D
            T.CAL_LoadCell *= U.F
            T.CAL_LoadFrameEncoder *= U.D

            T.Depth *= U.L
            T.Diameter *= U.D
            T.Height *= U.D
            T.SpecimenInitialStress *= U.S ' initial specimen stress



            ' Each reading's derived values take the same factors as the header; the raw READ
            ' values and percentage strains are not scaled.
            For Each t2 In T.Readings
                t2.AA *= U.A
                t2.DCDT *= U.D
                t2.LOAD *= U.F
                t2.p *= U.S
                t2.PLATEN *= U.D
                t2.pT *= U.S
                t2.q *= U.S
                t2.s1e *= U.S
                t2.s1t *= U.S
                t2.s3e *= U.S
                t2.s3t *= U.S
                t2.u *= U.S
                t2.uExcess *= U.S
            Next


            ' The failure summary values are stresses copied from a reading, so they are scaled
            ' with S to stay consistent with that reading.
            T.pf *= U.S
            T.qf *= U.S
            T.s1ef *= U.S
            T.s1tf *= U.S
            T.s3ef *= U.S
            T.s3tf *= U.S
            T.uEf *= U.S
            T.uf *= U.S

        End Sub


        ''' <summary>
        ''' Because t2 is ByRef, the caller's variable ends up referring to a new Clone of this
        ''' test; the object it referred to before is not modified.
        ''' </summary>
        Public Sub CopyTo(ByRef t2 As TriaxialTest)
            t2 = New TriaxialTest
            t2 = Clone()
        End Sub

        ''' <summary>
        ''' Copies every field into a new instance one by one; readings are duplicated through their
        ''' own Clone, so changing a copy's readings leaves this test's readings unchanged. The
        ''' Object-typed moisture fields and eo copy only the reference.
        ''' </summary>
        Public Function Clone() As TriaxialTest
            Dim t2 As New TriaxialTest

            t2.Name = Name
            t2.Specimen = Specimen
            t2.SpecimenInitialStress = SpecimenInitialStress
            t2.Diameter = Diameter
            t2.Piston_Correction = Piston_Correction
            t2.StartTime = StartTime
            t2.SampleNo = SampleNo
            t2.Depth = Depth
            t2.Height = Height
            t2.Comments = Comments
            t2.UnitSystem = UnitSystem

            t2.Include_InGraphs = Include_InGraphs
            t2.Include_InStats = Include_InStats
            t2.Include_InReports = Include_InReports
            t2.Include_InAll = Include_InAll

            t2.ID_LoadCell = ID_LoadCell
            t2.ID_DCDT = ID_DCDT
            t2.ID_PorePress = ID_PorePress
            t2.ID_CellPress = ID_CellPress
            t2.ID_LoadFrameEncoder = ID_LoadFrameEncoder

            t2.CAL_LoadCell = CAL_LoadCell
            t2.CAL_DCDT = CAL_DCDT
            t2.CAL_PorePress = CAL_PorePress
            t2.CAL_CellPress = CAL_CellPress
            t2.CAL_LoadFrameEncoder = CAL_LoadFrameEncoder

            t2.EX_LoadCell = EX_LoadCell
            t2.EX_DCDT = EX_DCDT
            t2.EX_PorePress = EX_PorePress
            t2.EX_CellPress = EX_CellPress

            t2.Zero_LoadCell = Zero_LoadCell
            t2.Zero_DCDT = Zero_DCDT
            t2.Zero_PorePress = Zero_PorePress
            t2.Zero_CellPress = Zero_CellPress

            t2.MIN_LoadCell = MIN_LoadCell
            t2.MIN_DCDT = MIN_DCDT
            t2.MIN_PorePress = MIN_PorePress
            t2.MIN_CellPress = MIN_CellPress
            t2.MIN_LoadFrame = MIN_LoadFrame

            t2.MAX_LoadCell = MAX_LoadCell
            t2.MAX_DCDT = MAX_DCDT
            t2.MAX_PorePress = MAX_PorePress
            t2.MAX_CellPress = MAX_CellPress
            t2.MAX_LoadFrame = MAX_LoadFrame


            t2.Readings.Clear()
            ' Copies are added in the same order, so indices such as nF still point at the
            ' matching reading in the copy.
            For Each r In Readings
                t2.Readings.Add(r.Clone)
            Next


            ' Test Results Summary
            t2.nF = nF
            t2.qf = qf
            t2.pf = pf
            t2.s1ef = s1ef
            t2.s3ef = s3ef
            t2.uf = uf
            t2.uEf = uEf
            t2.s1tf = s1tf
            t2.s3tf = s3tf
            t2.e1f = e1f

            ' Moisture Density
            t2.Wet_Density = Wet_Density
            t2.Dry_Density = Dry_Density
            t2.Water_Content = Water_Content
            t2.Wt_Spec_tare = Wt_Spec_tare
            t2.Wt_Tare = Wt_Tare
            t2.WC_Wt_Wet = WC_Wt_Wet
            t2.WC_Wt_Dry = WC_Wt_Dry
            t2.Wc_Wt_Tare = Wc_Wt_Tare
            t2.SaturationInitial = SaturationInitial
            t2.Gs = Gs
            t2.eo = eo

            ' Estimate Options
            t2.AutoEstimate = AutoEstimate

            t2.nStep = nStep
            t2.nDIVmax = nDIVmax
            t2.LIM_Slope = LIM_Slope
            t2.UseGreatestValue = UseGreatestValue


            Return t2
        End Function

        ''' <summary>
        ''' Writes the test as a TriaxialTestData element with an ID attribute, one child element
        ''' per field named exactly as the field, then one element per reading. Non-string values
        ''' pass through VB's implicit conversion to String, which follows the current culture, as
        ''' do CDbl, CBool and CDate in ReadFromXML, so files round-trip when written and read under
        ''' the same culture settings. Element names must stay in step with the Case labels in
        ''' ReadFromXML.
        ''' </summary>
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("TriaxialTestData")
            w.WriteAttributeString("ID", ID)
            Dim D0 As New TriaxialTest


            w.WriteElementString("Name", Name)
            w.WriteElementString("Specimen", Specimen)
            w.WriteElementString("SpecimenInitialStress", SpecimenInitialStress)
            w.WriteElementString("Diameter", Diameter)
            w.WriteElementString("Piston_Correction", Piston_Correction)

            w.WriteElementString("StartTime", StartTime)
            w.WriteElementString("SampleNo", SampleNo)
            w.WriteElementString("Depth", Depth)
            w.WriteElementString("Height", Height)
            w.WriteElementString("Comments", Comments)
            w.WriteElementString("UnitSystem", UnitSystem)

            w.WriteElementString("Include_InGraphs", Include_InGraphs)
            w.WriteElementString("Include_InStats", Include_InStats)
            w.WriteElementString("Include_InReports", Include_InReports)
            w.WriteElementString("Include_InAll", Include_InAll)

            w.WriteElementString("ID_LoadCell", ID_LoadCell)
            w.WriteElementString("ID_DCDT", ID_DCDT)
            w.WriteElementString("ID_PorePress", ID_PorePress)
            w.WriteElementString("ID_CellPress", ID_CellPress)
            w.WriteElementString("ID_LoadFrameEncoder", ID_LoadFrameEncoder)

            w.WriteElementString("CAL_LoadCell", CAL_LoadCell)
            w.WriteElementString("CAL_DCDT", CAL_DCDT)
            w.WriteElementString("CAL_PorePress", CAL_PorePress)
            w.WriteElementString("CAL_CellPress", CAL_CellPress)
            w.WriteElementString("CAL_LoadFrameEncoder", CAL_LoadFrameEncoder)

            ' Excitations
            w.WriteElementString("EX_LoadCell", EX_LoadCell)
            w.WriteElementString("EX_DCDT", EX_DCDT)
            w.WriteElementString("EX_PorePress", EX_PorePress)
            w.WriteElementString("EX_CellPress", EX_CellPress)

            ' Zeroes
            w.WriteElementString("Zero_LoadCell", Zero_LoadCell)
            w.WriteElementString("Zero_DCDT", Zero_DCDT)
            w.WriteElementString("Zero_PorePress", Zero_PorePress)
            w.WriteElementString("Zero_CellPress", Zero_CellPress)

            w.WriteElementString("MIN_LoadCell", MIN_LoadCell)
            w.WriteElementString("MIN_DCDT", MIN_DCDT)
            w.WriteElementString("MIN_PorePress", MIN_PorePress)
            w.WriteElementString("MIN_CellPress", MIN_CellPress)
            w.WriteElementString("MIN_LoadFrame", MIN_LoadFrame)

            w.WriteElementString("MAX_LoadCell", MAX_LoadCell)
            w.WriteElementString("MAX_DCDT", MAX_DCDT)
            w.WriteElementString("MAX_PorePress", MAX_PorePress)
            w.WriteElementString("MAX_CellPress", MAX_CellPress)
            w.WriteElementString("MAX_LoadFrame", MAX_LoadFrame)


            ' Test Results Summary
            w.WriteElementString("nF", nF)
            w.WriteElementString("qf", qf)
            w.WriteElementString("pf", pf)
            w.WriteElementString("s1ef", s1ef)
            w.WriteElementString("s3ef", s3ef)
            w.WriteElementString("uf", uf)
            w.WriteElementString("uEf", uEf)
            w.WriteElementString("s1tf", s1tf)
            w.WriteElementString("s3tf", s3tf)
            w.WriteElementString("e1f", e1f)

            ' Moisture Density
            w.WriteElementString("Wet_Density", Wet_Density)
            w.WriteElementString("Dry_Density", Dry_Density)
            w.WriteElementString("Water_Content", Water_Content)
            w.WriteElementString("Wt_Spec_tare", Wt_Spec_tare)
            w.WriteElementString("Wt_Tare", Wt_Tare)
            ' These three are written only when set, so an unset value comes back as Nothing after
            ' a round trip instead of as empty text.
            If WC_Wt_Wet IsNot Nothing Then w.WriteElementString("WC_Wt_Wet", WC_Wt_Wet)
            If WC_Wt_Dry IsNot Nothing Then w.WriteElementString("WC_Wt_Dry", WC_Wt_Dry)
            If Wc_Wt_Tare IsNot Nothing Then w.WriteElementString("Wc_Wt_Tare", Wc_Wt_Tare)
            w.WriteElementString("SaturationInitial", SaturationInitial)
            w.WriteElementString("Gs", Gs)
            w.WriteElementString("eo", eo)

            ' Estimate Options
            w.WriteElementString("AutoEstimate", AutoEstimate)
            w.WriteElementString("nStep", nStep)
            w.WriteElementString("nDIVmax", nDIVmax)
            w.WriteElementString("LIM_Slope", LIM_Slope)
            w.WriteElementString("UseGreatestValue", UseGreatestValue)


            ' Starts at -1 so the first reading is written with index 0; the Integer is converted
            ' to the String that the reading's WriteToXML takes.
            Dim i As Integer = -1
            For Each r As TriaxialInstrumentReading In Readings
                i += 1
                r.WriteToXML(w, i)
            Next


            ' Closes TriaxialTestData after the readings, so the reading elements are children of
            ' the test element and reach ReadFromXML in the same child list as the fields.
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Restores a test from the child nodes of a TriaxialTestData element. Readings are cleared
        ''' first, so loading into a used object replaces them, while every other field keeps its
        ''' current value unless its element is present. Unknown names are ignored; the CDbl, CInt,
        ''' CBool and CDate calls have no handler, so a malformed value throws out of the method
        ''' with the fields and readings parsed so far already set.
        ''' </summary>
        Sub ReadFromXML(ByRef xl As XmlNodeList)

            Readings.Clear()
            For Each xl0 As XmlNode In xl
                Dim myname As String = xl0.LocalName
                ' Matching on LocalName means a namespace on an element does not affect which
                ' field it fills.
                Select Case myname

                    Case "Name" : Name = xl0.InnerText
                    Case "Specimen" : Specimen = xl0.InnerText
                    Case "SpecimenInitialStress" : SpecimenInitialStress = CDbl(xl0.InnerText)
                    Case "Diameter" : Diameter = CDbl(xl0.InnerText)
                    Case "Piston_Correction" : Piston_Correction = CDbl(xl0.InnerText)

                    Case "StartTime" : StartTime = CDate(xl0.InnerText)
                    Case "SampleNo" : SampleNo = xl0.InnerText
                    Case "Depth" : Depth = CDbl(xl0.InnerText)
                    Case "Height" : Height = CDbl(xl0.InnerText)
                    Case "Comments" : Comments = xl0.InnerText
                    Case "UnitSystem" : UnitSystem = CInt(xl0.InnerText)
                    Case "Include_InGraphs" : Include_InGraphs = CBool(xl0.InnerText)
                    Case "Include_InStats" : Include_InStats = CBool(xl0.InnerText)
                    Case "Include_InReports" : Include_InReports = CBool(xl0.InnerText)
                    Case "Include_InAll" : Include_InAll = CBool(xl0.InnerText)
                    Case "ID_LoadCell" : ID_LoadCell = xl0.InnerText
                    Case "ID_DCDT" : ID_DCDT = xl0.InnerText
                    Case "ID_PorePress" : ID_PorePress = xl0.InnerText
                    Case "ID_CellPress" : ID_CellPress = xl0.InnerText
                    Case "ID_LoadFrameEncoder" : ID_LoadFrameEncoder = xl0.InnerText

                    Case "CAL_LoadCell" : CAL_LoadCell = CDbl(xl0.InnerText)
                    Case "CAL_DCDT" : CAL_DCDT = CDbl(xl0.InnerText)
                    Case "CAL_PorePress" : CAL_PorePress = CDbl(xl0.InnerText)
                    Case "CAL_CellPress" : CAL_CellPress = CDbl(xl0.InnerText)
                    Case "CAL_LoadFrameEncoder" : CAL_LoadFrameEncoder = CDbl(xl0.InnerText)

                    Case "EX_LoadCell" : EX_LoadCell = CDbl(xl0.InnerText)
                    Case "EX_DCDT" : EX_DCDT = CDbl(xl0.InnerText)
                    Case "EX_PorePress" : EX_PorePress = CDbl(xl0.InnerText)
                    Case "EX_CellPress" : EX_CellPress = CDbl(xl0.InnerText)

                    Case "Zero_LoadCell" : Zero_LoadCell = CDbl(xl0.InnerText)
                    Case "Zero_DCDT" : Zero_DCDT = CDbl(xl0.InnerText)
                    Case "Zero_PorePress" : Zero_PorePress = CDbl(xl0.InnerText)
                    Case "Zero_CellPress" : Zero_CellPress = CDbl(xl0.InnerText)


                    Case "MIN_LoadCell" : MIN_LoadCell = CDbl(xl0.InnerText)
                    Case "MIN_DCDT" : MIN_DCDT = CDbl(xl0.InnerText)
                    Case "MIN_PorePress" : MIN_PorePress = CDbl(xl0.InnerText)
                    Case "MIN_CellPress" : MIN_CellPress = CDbl(xl0.InnerText)
                    Case "MIN_LoadFrame" : MIN_LoadFrame = CDbl(xl0.InnerText)

                    Case "MAX_LoadCell" : MAX_LoadCell = CDbl(xl0.InnerText)
                    Case "MAX_DCDT" : MAX_DCDT = CDbl(xl0.InnerText)
                    Case "MAX_PorePress" : MAX_PorePress = CDbl(xl0.InnerText)
                    Case "MAX_CellPress" : MAX_CellPress = CDbl(xl0.InnerText)
                    Case "MAX_LoadFrame" : MAX_LoadFrame = CDbl(xl0.InnerText)

                    Case "nF" : nF = CDbl(xl0.InnerText)

                    Case "qf" : qf = CDbl(xl0.InnerText)
                    Case "pf" : pf = CDbl(xl0.InnerText)
                    Case "s1ef" : s1ef = CDbl(xl0.InnerText)
                    Case "s3ef" : s3ef = CDbl(xl0.InnerText)
                    Case "uf" : uf = CDbl(xl0.InnerText)
                    Case "uEf" : uEf = CDbl(xl0.InnerText)
                    Case "s1tf" : s1tf = CDbl(xl0.InnerText)
                    Case "s3tf" : s3tf = CDbl(xl0.InnerText)
                    Case "e1f" : e1f = CDbl(xl0.InnerText)

                    Case "Wet_Density" : Wet_Density = CDbl(xl0.InnerText)
                    Case "Dry_Density" : Dry_Density = CDbl(xl0.InnerText)
                    Case "Water_Content" : Water_Content = CDbl(xl0.InnerText)
                    Case "Wt_Spec_tare" : Wt_Spec_tare = CDbl(xl0.InnerText)
                    Case "Wt_Tare" : Wt_Tare = CDbl(xl0.InnerText)

                    ' These Object fields receive the element text as a String, not a number.
                    Case "WC_Wt_Wet" : WC_Wt_Wet = xl0.InnerText
                    Case "WC_Wt_Dry" : WC_Wt_Dry = xl0.InnerText
                    Case "Wc_Wt_Tare" : Wc_Wt_Tare = xl0.InnerText

                    Case "SaturationInitial" : SaturationInitial = CDbl(xl0.InnerText)
                    Case "Gs" : Gs = CDbl(xl0.InnerText)
                    Case "eo" : eo = xl0.InnerText

                    Case "AutoEstimate" : AutoEstimate = CBool(xl0.InnerText)
                    Case "nStep" : nStep = CInt(xl0.InnerText)
                    Case "nDIVmax" : nDIVmax = CInt(xl0.InnerText)
                    Case "LIM_Slope" : LIM_Slope = CDbl(xl0.InnerText)
                    Case "UseGreatestValue" : UseGreatestValue = CBool(xl0.InnerText)

                    ' Each reading element is parsed from its own children and appended, so
                    ' document order becomes list order and reading 0 stays the baseline that
                    ' Calculate_Test_Results measures from.
                    Case "TriaxialInstrumentReading"
                        Dim t As New TriaxialInstrumentReading
                        t.ReadFromXML(xl0.ChildNodes)
                        Readings.Add(t)


                End Select
            Next

        End Sub

        ''' <summary>
        ''' Parses one test from the text e, starting at character offset n, into T. The header
        ''' layout is fixed: each field is found by jumping to the next newline, tab or colon with
        ''' IndexOf and cutting a Substring, so a missing separator makes IndexOf return -1 and
        ''' Substring throw. Data columns are taken in the fixed order load, DCDT, pore pressure,
        ''' cell pressure, load frame, and rows are read until the cursor reaches nFIN; because n is
        ''' ByRef the caller sees where parsing stopped.
        ''' </summary>
        Public Shared Sub Import_Geotac_Test(ByRef T As TriaxialTest, ByRef e As String, ByRef n As Integer, ByRef nFIN As Integer)

            Dim n0 As Integer, s2 As String

            ' skip the first two lines
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n) : n = n0 + 2

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n) : n = n0 + 2

            ' data file name
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - 1 - n)
            If s2 = "" Then s2 = " "
            n = n0 + 2

            ' read current test time
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            n = e.IndexOf(vbTab, n) + 1

            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            ' A date that does not parse leaves StartTime unchanged and parsing carries on with
            ' the next line.
            Try
                T.StartTime = CDate(s2)
            Catch ex As Exception
                s2 = s2
            End Try
            n = n0 + 2

            'get sample number
            n = e.IndexOf(":", n) + 2
            n0 = e.IndexOf(":", n) - 7
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            n = n0 + 1

            ' station
            n = e.IndexOf(":", n) + 2
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.SampleNo = s2
            n = n0 + 2

            ' specimen name
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.Specimen = s2
            n = n0 + 1

            ' An empty depth becomes one space, which CDbl rejects, so both an empty and a
            ' non-numeric depth end as 0 through the Catch.
            n = e.IndexOf(vbTab, n) + 1 ' sample depth
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Try
                T.Depth = CDbl(s2)
            Catch ex As Exception
                T.Depth = 0
            End Try
            n = n + 2

            'find the specimen diameter
            n = e.IndexOf(":", n) + 1

            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            ' Assigning the number 0 to the String s2 stores the text "0", which CDbl then reads
            ' back as zero.
            If s2 = "" Then s2 = 0
            T.Diameter = CDbl(s2)
            n = n0 + 1

            'find the specimen height
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = 0
            Try
                T.Height = CDbl(s2)
            Catch ex As Exception
                T.Height = 0
            End Try
            n = n + 2

            'read the piston correction
            n = e.IndexOf(":", n) + 1
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = 0
            T.Piston_Correction = CDbl(s2)
            n = n0 + 2


            ' The text after the first tab of the next line becomes Comments, or one space when it
            ' is empty.
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.Comments = s2
            n = n0 + 2

            ' move to the next lines
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            ' read instrument ids
            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.ID_LoadCell = s2
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.ID_DCDT = s2
            n = n0 + 1

            ' pore pressure
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.ID_PorePress = s2
            n = n0 + 1

            ' cell Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.ID_CellPress = s2
            n = n0 + 1

            ' load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.ID_LoadFrameEncoder = s2
            ' n + 2 stays on the ID row, so the first newline search below ends that row and the
            ' four searches together bring the cursor to the calibration row.
            n = n + 2

            ' go to calibration values
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            ' read calibration values
            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.CAL_LoadCell = CDbl(s2)
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.CAL_DCDT = CDbl(s2)
            n = n0 + 1

            ' Pore Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.CAL_PorePress = CDbl(s2)
            n = n0 + 1

            ' Cell Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.CAL_CellPress = CDbl(s2)
            n = n0 + 1

            ' Load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            T.CAL_LoadFrameEncoder = CDbl(s2)
            ' From the start of the last cell n + 2 stays on the same row; since that cell is
            ' followed by the newline and not a tab, the next tab search lands on the first tab of
            ' the following row, which ends its label.
            n = n + 2

            ' read excitation values
            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.EX_LoadCell = CDbl(s2)
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.EX_DCDT = CDbl(s2)
            n = n0 + 1

            ' Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.EX_PorePress = CDbl(s2)
            n = n0 + 1

            ' Cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.EX_CellPress = CDbl(s2)
            n = n0 + 1

            ' Load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)

            ' move to zero offsets
            n = n + 2

            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.Zero_LoadCell = CDbl(s2)
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.Zero_DCDT = CDbl(s2)
            n = n0 + 1


            ' Pore Pressure
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.Zero_PorePress = CDbl(s2)

            n = n0 + 1

            ' Cell Pressure
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.Zero_CellPress = CDbl(s2)
            n = n0 + 1

            ' Load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)

            ' move to minimum values
            n = n + 2

            ' read value of minimum
            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MIN_LoadCell = CDbl(s2)
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MIN_DCDT = CDbl(s2)
            n = n0 + 1

            ' Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MIN_PorePress = CDbl(s2)
            n = n0 + 1

            ' Cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MIN_CellPress = CDbl(s2)
            n = n0 + 1

            ' Load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            T.MIN_LoadFrame = CDbl(s2)

            ' move to max values 
            n = n + 2

            'read value of Max
            n = e.IndexOf(vbTab, n) + 1

            ' load cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MAX_LoadCell = CDbl(s2)
            n = n0 + 1

            ' dcdt
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MAX_DCDT = CDbl(s2)
            n = n0 + 1

            ' Press
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MAX_PorePress = CDbl(s2)
            n = n0 + 1

            ' Cell
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            T.MAX_CellPress = CDbl(s2)
            n = n0 + 1

            ' Load Frame
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            T.MAX_LoadFrame = CDbl(s2)
            n = n + 2

            ' ''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''
            ' Read the TEST DATA

            n = e.IndexOf("]", n) + 2 'skip time 
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            Dim nRead As Integer = -1

            ' Clearing first makes an import replace any readings T already had.
            T.Readings.Clear()

            Dim px As Integer

            ' The loop condition tests n0, the end of the last cell read, against nFIN, and px
            ' checks the start of the next row, so parsing stops once either passes the end
            ' offset; a row whose first cell is not a date is skipped whole.
            Do While n0 < nFIN
                nRead += 1
                Dim rd As New TriaxialInstrumentReading

                px = n
                ' Exit Sub leaves at once; nothing follows the loop, so this has the same effect
                ' as Exit Do in the other importers.
                If px >= nFIN Then Exit Sub

                ' time
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                Try
                    rd.TestTime = Now
                    rd.TestTime = CDate(s2)
                Catch ex As Exception
                    ' When no newline follows an unparsed row, IndexOf returns -1 and the loop
                    ' ends instead of restarting near the start of the text.
                    n0 = e.IndexOf(vbNewLine, n)
                    If n0 < 0 Then Exit Do
                    n = n0 + 2
                    Continue Do
                End Try

                ' load
                n = e.IndexOf(vbTab, n) + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                ' The numeric columns have no handler, so one non-numeric cell throws out of the
                ' method; readings added before it stay in T.Readings.
                rd.READ_LOAD = CDbl(s2)

                ' dcdt
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_DCDT = CDbl(s2)

                ' pore pressure
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_PORE = CDbl(s2)

                ' cell pressure
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_CELL = CDbl(s2)

                ' load frame
                n = n0 + 1
                n0 = e.IndexOf(vbNewLine, n)
                s2 = e.Substring(n, n0 - n)
                ' The last column ends at a newline, so the final data row must end with one, or
                ' Substring receives a negative length and throws.
                rd.READ_PLATTEN = CDbl(s2)
                n = n0 + 2

                ' Readings are appended in file order, so list order matches time order only when
                ' the file's rows do.
                T.Readings.Add(rd)

            Loop


        End Sub

        ''' <summary>
        ''' Same header and data parsing as the fixed-order importer, except that a row of column
        ''' titles is read first and mapped to instrument codes, so the five instrument columns may
        ''' come in any order. It fills T, not the instance it is called on.
        ''' </summary>
        Public Sub Import_Geotac_TestFLEX(ByRef T As TriaxialTest, ByRef e As String, ByRef n As Integer, ByRef nFIN As Integer, ByRef U As UnitConversion)

            Dim n0 As Integer, s2 As String


            ' skip the first two lines
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n) : n = n0 + 2

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n) : n = n0 + 2

            ' Read Datafile Name
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - 1 - n)
            If s2 = "" Then s2 = " "
            n = n0 + 2

            ' Read StartTime
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            n = e.IndexOf(vbTab, n) + 1
            n = e.IndexOf(vbTab, n) + 1

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Try
                T.StartTime = CDate(s2)
            Catch ex As Exception
                s2 = s2
            End Try
            n = n0 + 2

            'get sample number
            n = e.IndexOf(":", n) + 2
            n0 = e.IndexOf(":", n) - 7
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            n = n0 + 1

            ' station
            n = e.IndexOf(":", n) + 2
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.SampleNo = s2

            n = n0 + 2

            ' Find Specimen Name
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.Specimen = s2
            n = n0 + 1

            n = e.IndexOf(vbTab, n) + 1 ' sample depth
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Try
                T.Depth = CDbl(s2)
            Catch ex As Exception
                T.Depth = 0
            End Try
            n = n + 2

            'find the specimen diameter
            n = e.IndexOf(":", n) + 1

            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = 0
            T.Diameter = CDbl(s2)
            n = n0 + 1

            'find the specimen height
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = 0
            Try
                T.Height = CDbl(s2)
            Catch ex As Exception
                T.Height = 0
            End Try
            n = n + 2

            'read the piston corrections
            n = e.IndexOf(":", n) + 1
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = 0
            T.Piston_Correction = CDbl(s2)
            n = n0 + 2

            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            T.Comments = s2
            n = n0 + 2

            ' move to the next lines
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            ' Known column titles; a title's index here is the instrument code used by every
            ' Select Case below: 0 load cell, 1 DCDT, 2 pore pressure, 3 cell pressure, 4 load
            ' frame encoder.
            Dim s1 As String() = {"External Load Cell", "DCDT", "Pore Pressure", "Cell Pressure", "Load Frame Encoder"}
            ' E1(k) holds the instrument code of the k-th file column. Matching ignores case, and
            ' a title that matches nothing leaves its entry at 0, so that column is treated as the
            ' load cell. For example, titles DCDT, External Load Cell, Pore Pressure, Cell
            ' Pressure, Load Frame Encoder give E1 = {1, 0, 2, 3, 4}.
            Dim E1(4) As Integer

            ' read the column order
            n = e.IndexOf(vbTab, n) : n0 = e.IndexOf(vbTab, n + 1)
            s2 = e.Substring(n + 1, n0 - n - 1)
            For i As Integer = 0 To 4
                If s2.ToUpper = s1(i).ToUpper Then E1(0) = i
            Next


            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            For i As Integer = 0 To 4
                If s2.ToUpper = s1(i).ToUpper Then E1(1) = i
            Next

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            For i As Integer = 0 To 4
                If s2.ToUpper = s1(i).ToUpper Then E1(2) = i
            Next

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            For i As Integer = 0 To 4
                If s2.ToUpper = s1(i).ToUpper Then E1(3) = i
            Next

            ' The fifth title ends at the newline instead of a tab.
            n = n0 + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            For i As Integer = 0 To 4
                If s2.ToUpper = s1(i).ToUpper Then E1(4) = i
            Next


            n = n0 + 2

            ' read instrument ids
            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            ' The cell goes to the ID field chosen by its column's code; when two columns map to
            ' the same code the later one overwrites the earlier, and the field nobody maps to
            ' keeps its previous value.
            Select Case E1(0)
                Case 0 : T.ID_LoadCell = s2
                Case 1 : T.ID_DCDT = s2
                Case 2 : T.ID_PorePress = s2
                Case 3 : T.ID_CellPress = s2
                Case 4 : T.ID_LoadFrameEncoder = s2
            End Select

            ' Columns two to five follow the same pattern, each starting one character past the
            ' previous tab and routed by its own E1 entry.
            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Select Case E1(1)
                Case 0 : T.ID_LoadCell = s2
                Case 1 : T.ID_DCDT = s2
                Case 2 : T.ID_PorePress = s2
                Case 3 : T.ID_CellPress = s2
                Case 4 : T.ID_LoadFrameEncoder = s2
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Select Case E1(2)
                Case 0 : T.ID_LoadCell = s2
                Case 1 : T.ID_DCDT = s2
                Case 2 : T.ID_PorePress = s2
                Case 3 : T.ID_CellPress = s2
                Case 4 : T.ID_LoadFrameEncoder = s2
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Select Case E1(3)
                Case 0 : T.ID_LoadCell = s2
                Case 1 : T.ID_DCDT = s2
                Case 2 : T.ID_PorePress = s2
                Case 3 : T.ID_CellPress = s2
                Case 4 : T.ID_LoadFrameEncoder = s2
            End Select


            n = n0 + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            If s2 = "" Then s2 = " "
            Select Case E1(4)
                Case 0 : T.ID_LoadCell = s2
                Case 1 : T.ID_DCDT = s2
                Case 2 : T.ID_PorePress = s2
                Case 3 : T.ID_CellPress = s2
                Case 4 : T.ID_LoadFrameEncoder = s2
            End Select

            ' As in the fixed-order importer, n + 2 stays on the ID row, and the four newline
            ' searches bring the cursor to the calibration row.
            n = n + 2

            ' skip rows
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            ' read calibration values
            n = e.IndexOf(vbTab, n) + 1

            ' Calibration cells are routed by the same E1 codes; with no empty check, a blank cell
            ' throws in CDbl.
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(0)
                Case 0 : T.CAL_LoadCell = CDbl(s2)
                Case 1 : T.CAL_DCDT = CDbl(s2)
                Case 2 : T.CAL_PorePress = CDbl(s2)
                Case 3 : T.CAL_CellPress = CDbl(s2)
                Case 4 : T.CAL_LoadFrameEncoder = CDbl(s2)
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(1)
                Case 0 : T.CAL_LoadCell = CDbl(s2)
                Case 1 : T.CAL_DCDT = CDbl(s2)
                Case 2 : T.CAL_PorePress = CDbl(s2)
                Case 3 : T.CAL_CellPress = CDbl(s2)
                Case 4 : T.CAL_LoadFrameEncoder = CDbl(s2)
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(2)
                Case 0 : T.CAL_LoadCell = CDbl(s2)
                Case 1 : T.CAL_DCDT = CDbl(s2)
                Case 2 : T.CAL_PorePress = CDbl(s2)
                Case 3 : T.CAL_CellPress = CDbl(s2)
                Case 4 : T.CAL_LoadFrameEncoder = CDbl(s2)
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(3)
                Case 0 : T.CAL_LoadCell = CDbl(s2)
                Case 1 : T.CAL_DCDT = CDbl(s2)
                Case 2 : T.CAL_PorePress = CDbl(s2)
                Case 3 : T.CAL_CellPress = CDbl(s2)
                Case 4 : T.CAL_LoadFrameEncoder = CDbl(s2)
            End Select

            n = n0 + 1
            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(4)
                Case 0 : T.CAL_LoadCell = CDbl(s2)
                Case 1 : T.CAL_DCDT = CDbl(s2)
                Case 2 : T.CAL_PorePress = CDbl(s2)
                Case 3 : T.CAL_CellPress = CDbl(s2)
                Case 4 : T.CAL_LoadFrameEncoder = CDbl(s2)
            End Select

            n = n + 2

            ' read excitation values
            n = e.IndexOf(vbTab, n) + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(0)
                Case 0 : T.EX_LoadCell = CDbl(s2)
                Case 1 : T.EX_DCDT = CDbl(s2)
                Case 2 : T.EX_PorePress = CDbl(s2)
                Case 3 : T.EX_CellPress = CDbl(s2)
                ' The load frame encoder has no excitation field, so the column mapped to code 4
                ' is passed over without CDbl, and non-numeric text there does not throw.
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(1)
                Case 0 : T.EX_LoadCell = CDbl(s2)
                Case 1 : T.EX_DCDT = CDbl(s2)
                Case 2 : T.EX_PorePress = CDbl(s2)
                Case 3 : T.EX_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(2)
                Case 0 : T.EX_LoadCell = CDbl(s2)
                Case 1 : T.EX_DCDT = CDbl(s2)
                Case 2 : T.EX_PorePress = CDbl(s2)
                Case 3 : T.EX_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(3)
                Case 0 : T.EX_LoadCell = CDbl(s2)
                Case 1 : T.EX_DCDT = CDbl(s2)
                Case 2 : T.EX_PorePress = CDbl(s2)
                Case 3 : T.EX_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(4)
                Case 0 : T.EX_LoadCell = CDbl(s2)
                Case 1 : T.EX_DCDT = CDbl(s2)
                Case 2 : T.EX_PorePress = CDbl(s2)
                Case 3 : T.EX_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select

            n = n + 2

            ' read zero offsets
            n = e.IndexOf(vbTab, n) + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(0)
                Case 0 : T.Zero_LoadCell = CDbl(s2)
                Case 1 : T.Zero_DCDT = CDbl(s2)
                Case 2 : T.Zero_PorePress = CDbl(s2)
                Case 3 : T.Zero_CellPress = CDbl(s2)
                ' Likewise the load frame column of the zero-offset row is passed over without
                ' conversion.
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(1)
                Case 0 : T.Zero_LoadCell = CDbl(s2)
                Case 1 : T.Zero_DCDT = CDbl(s2)
                Case 2 : T.Zero_PorePress = CDbl(s2)
                Case 3 : T.Zero_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1


            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(2)
                Case 0 : T.Zero_LoadCell = CDbl(s2)
                Case 1 : T.Zero_DCDT = CDbl(s2)
                Case 2 : T.Zero_PorePress = CDbl(s2)
                Case 3 : T.Zero_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(3)
                Case 0 : T.Zero_LoadCell = CDbl(s2)
                Case 1 : T.Zero_DCDT = CDbl(s2)
                Case 2 : T.Zero_PorePress = CDbl(s2)
                Case 3 : T.Zero_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(4)
                Case 0 : T.Zero_LoadCell = CDbl(s2)
                Case 1 : T.Zero_DCDT = CDbl(s2)
                Case 2 : T.Zero_PorePress = CDbl(s2)
                Case 3 : T.Zero_CellPress = CDbl(s2)
                Case 4 : s2 = s2
            End Select

            n = n + 2

            ' read value of minimum
            n = e.IndexOf(vbTab, n) + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(0)
                ' The minimum and maximum rows do include the load frame, so code 4 fills
                ' MIN_LoadFrame here and MAX_LoadFrame below.
                Case 0 : T.MIN_LoadCell = CDbl(s2)
                Case 1 : T.MIN_DCDT = CDbl(s2)
                Case 2 : T.MIN_PorePress = CDbl(s2)
                Case 3 : T.MIN_CellPress = CDbl(s2)
                Case 4 : T.MIN_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(1)
                Case 0 : T.MIN_LoadCell = CDbl(s2)
                Case 1 : T.MIN_DCDT = CDbl(s2)
                Case 2 : T.MIN_PorePress = CDbl(s2)
                Case 3 : T.MIN_CellPress = CDbl(s2)
                Case 4 : T.MIN_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(2)
                Case 0 : T.MIN_LoadCell = CDbl(s2)
                Case 1 : T.MIN_DCDT = CDbl(s2)
                Case 2 : T.MIN_PorePress = CDbl(s2)
                Case 3 : T.MIN_CellPress = CDbl(s2)
                Case 4 : T.MIN_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(3)
                Case 0 : T.MIN_LoadCell = CDbl(s2)
                Case 1 : T.MIN_DCDT = CDbl(s2)
                Case 2 : T.MIN_PorePress = CDbl(s2)
                Case 3 : T.MIN_CellPress = CDbl(s2)
                Case 4 : T.MIN_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(4)
                Case 0 : T.MIN_LoadCell = CDbl(s2)
                Case 1 : T.MIN_DCDT = CDbl(s2)
                Case 2 : T.MIN_PorePress = CDbl(s2)
                Case 3 : T.MIN_CellPress = CDbl(s2)
                Case 4 : T.MIN_LoadFrame = CDbl(s2)
            End Select

            ' move to max values 
            n = n + 2

            n = e.IndexOf(vbTab, n) + 1
            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(0)
                Case 0 : T.MAX_LoadCell = CDbl(s2)
                Case 1 : T.MAX_DCDT = CDbl(s2)
                Case 2 : T.MAX_PorePress = CDbl(s2)
                Case 3 : T.MAX_CellPress = CDbl(s2)
                Case 4 : T.MAX_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(1)
                Case 0 : T.MAX_LoadCell = CDbl(s2)
                Case 1 : T.MAX_DCDT = CDbl(s2)
                Case 2 : T.MAX_PorePress = CDbl(s2)
                Case 3 : T.MAX_CellPress = CDbl(s2)
                Case 4 : T.MAX_LoadFrame = CDbl(s2)
            End Select

            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(2)
                Case 0 : T.MAX_LoadCell = CDbl(s2)
                Case 1 : T.MAX_DCDT = CDbl(s2)
                Case 2 : T.MAX_PorePress = CDbl(s2)
                Case 3 : T.MAX_CellPress = CDbl(s2)
                Case 4 : T.MAX_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbTab, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(3)
                Case 0 : T.MAX_LoadCell = CDbl(s2)
                Case 1 : T.MAX_DCDT = CDbl(s2)
                Case 2 : T.MAX_PorePress = CDbl(s2)
                Case 3 : T.MAX_CellPress = CDbl(s2)
                Case 4 : T.MAX_LoadFrame = CDbl(s2)
            End Select
            n = n0 + 1

            n0 = e.IndexOf(vbNewLine, n)
            s2 = e.Substring(n, n0 - n)
            Select Case E1(4)
                Case 0 : T.MAX_LoadCell = CDbl(s2)
                Case 1 : T.MAX_DCDT = CDbl(s2)
                Case 2 : T.MAX_PorePress = CDbl(s2)
                Case 3 : T.MAX_CellPress = CDbl(s2)
                Case 4 : T.MAX_LoadFrame = CDbl(s2)
            End Select
            n = n + 2

            ' ''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''
            ' Read the TEST DATA

            n = e.IndexOf("]", n) + 2 'skip time 
            n = e.IndexOf(vbNewLine, n) + 2
            n = e.IndexOf(vbNewLine, n) + 2

            Dim nRead As Integer = -1

            T.Readings.Clear()

            Dim px As Integer

            ' Row loop as in the fixed-order importer, leaving with Exit Do once a row starts at
            ' or after nFIN.
            Do While n0 < nFIN

                nRead += 1
                Dim rd As New TriaxialInstrumentReading

                px = n
                If px >= nFIN Then Exit Do


                ' READ DATA IS TIME followed by the five instrument columns

                ' TIME
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                ' A first cell that is not a date makes the row be skipped, and the loop ends when
                ' no newline follows it.
                Try
                    rd.TestTime = Now
                    rd.TestTime = CDate(s2)
                Catch ex As Exception
                    nRead += 1
                    n0 = e.IndexOf(vbNewLine, n)
                    If n0 < 0 Then Exit Do
                    n = n0 + 2
                    Continue Do
                End Try


                n = e.IndexOf(vbTab, n) + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                ' Each of the five cells is routed by its column's code to the matching READ
                ' field, so a reading ends up in the same fixed fields whatever the file's column
                ' order.
                Select Case E1(0)
                    Case 0 : rd.READ_LOAD = CDbl(s2)
                    Case 1 : rd.READ_DCDT = CDbl(s2)
                    Case 2 : rd.READ_PORE = CDbl(s2)
                    Case 3 : rd.READ_CELL = CDbl(s2)
                    Case 4 : rd.READ_PLATTEN = CDbl(s2)
                End Select


                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                Select Case E1(1)
                    Case 0 : rd.READ_LOAD = CDbl(s2)
                    Case 1 : rd.READ_DCDT = CDbl(s2)
                    Case 2 : rd.READ_PORE = CDbl(s2)
                    Case 3 : rd.READ_CELL = CDbl(s2)
                    Case 4 : rd.READ_PLATTEN = CDbl(s2)
                End Select

                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                Select Case E1(2)
                    Case 0 : rd.READ_LOAD = CDbl(s2)
                    Case 1 : rd.READ_DCDT = CDbl(s2)
                    Case 2 : rd.READ_PORE = CDbl(s2)
                    Case 3 : rd.READ_CELL = CDbl(s2)
                    Case 4 : rd.READ_PLATTEN = CDbl(s2)
                End Select


                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)

                Select Case E1(3)
                    Case 0 : rd.READ_LOAD = CDbl(s2)
                    Case 1 : rd.READ_DCDT = CDbl(s2)
                    Case 2 : rd.READ_PORE = CDbl(s2)
                    Case 3 : rd.READ_CELL = CDbl(s2)
                    Case 4 : rd.READ_PLATTEN = CDbl(s2)
                End Select


                n = n0 + 1
                n0 = e.IndexOf(vbNewLine, n)
                s2 = e.Substring(n, n0 - n)

                Select Case E1(4)
                    Case 0 : rd.READ_LOAD = CDbl(s2)
                    Case 1 : rd.READ_DCDT = CDbl(s2)
                    Case 2 : rd.READ_PORE = CDbl(s2)
                    Case 3 : rd.READ_CELL = CDbl(s2)
                    Case 4 : rd.READ_PLATTEN = CDbl(s2)
                End Select

                ' The reading is added before the cursor moves past the row's newline; a
                ' conversion failure above throws before the add, leaving earlier readings in
                ' place.
                T.Readings.Add(rd)
                n = n0 + 2

            Loop

        End Sub


        ''' <summary>
        ''' Reads data rows only: one header line is skipped, then each row is a date, a tab and
        ''' five numbers in the fixed order load, DCDT, pore pressure, cell pressure, load frame. No
        ''' header constants are set, so the CAL, EX and Zero values T already holds are the ones
        ''' Calculate_Test_Results applies later.
        ''' </summary>
        Public Sub Import_Text(ByRef T As TriaxialTest, ByRef e As String, ByRef n As Integer, ByRef nFIN As Integer)

            Dim n0 As Integer, s2 As String

            ' skip the header line
            n0 = e.IndexOf(vbNewLine, n)
            ' The header line must end with a newline; otherwise IndexOf returns -1 and Substring
            ' throws.
            s2 = e.Substring(n, n0 - n) : n = n0 + 2

            ' Read the TEST DATA
            Dim nRead As Integer = -1


            T.Readings.Clear()

            Dim px As Integer

            ' n0 starts at the header line's end, so the first loop test passes whenever the
            ' header ends before nFIN.
            Do While n0 < nFIN
                nRead += 1
                Dim rd As New TriaxialInstrumentReading

                px = n
                If px >= nFIN Then Exit Do

                ' time
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)


                ' Rows whose first cell is not a date are skipped, and parsing ends when no
                ' newline follows such a row.
                Try
                    rd.TestTime = Now
                    rd.TestTime = CDate(s2)

                Catch ex As Exception
                    nRead += 1
                    n0 = e.IndexOf(vbNewLine, n)
                    If n0 < 0 Then Exit Do
                    n = n0 + 2
                    Continue Do

                End Try

                ' load
                n = e.IndexOf(vbTab, n) + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                ' Numeric cells have no handler; a non-numeric cell throws, with the rows read so
                ' far kept in T.Readings.
                rd.READ_LOAD = CDbl(s2)

                ' dcdt
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_DCDT = CDbl(s2)

                ' pore pressure
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_PORE = CDbl(s2)

                ' cell pressure
                n = n0 + 1
                n0 = e.IndexOf(vbTab, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_CELL = CDbl(s2)

                ' load frame
                n = n0 + 1
                n0 = e.IndexOf(vbNewLine, n)
                s2 = e.Substring(n, n0 - n)
                rd.READ_PLATTEN = CDbl(s2)

                n = n0 + 2

                T.Readings.Add(rd)
            Loop


        End Sub

        ''' <summary>
        ''' Checks every reading against the MIN and MAX limits and, if any value falls outside,
        ''' shows one message box listing each exceeded limit once. It reads s3t, DCDT, LOAD, u and
        ''' PLATEN, which Calculate_Test_Results fills, so on readings not yet calculated it
        ''' compares the default zeros. nBad counts violations but only decides whether to warn.
        ''' </summary>
        Public Sub Inteli_Check()

            Dim bCELLH As Boolean, bCELLL As Boolean
            Dim bDCDTH As Boolean, bDCDTL As Boolean
            Dim bpH As Boolean, bpL As Boolean
            Dim bLcH As Boolean, bLcL As Boolean
            Dim bLfH As Boolean, bLfL As Boolean

            Dim nBad As Integer, s3 As String


            ' Check the readings against the instrument limits
            For Each t In Readings
                ' Each flag records that at least one reading broke that limit, so a hundred
                ' out-of-range readings still give a single line in the message.
                If t.s3t > MAX_CellPress Then bCELLH = True : nBad += 1
                If t.s3t < MIN_CellPress Then bCELLL = True : nBad += 1

                If t.DCDT > MAX_DCDT Then bDCDTH = True : nBad += 1
                If t.DCDT < MIN_DCDT Then bDCDTL = True : nBad += 1

                If t.LOAD > MAX_LoadCell Then bLcH = True : nBad += 1
                If t.LOAD < MIN_LoadCell Then bLcL = True : nBad += 1

                If t.u > MAX_PorePress Then bpH = True : nBad += 1
                If t.u < MIN_PorePress Then bpL = True : nBad += 1

                If t.PLATEN > MAX_LoadFrame Then bLfH = True : nBad += 1
                If t.PLATEN < MIN_LoadFrame Then bLfL = True : nBad += 1

            Next

            If nBad > 0 Then
                If bCELLH Then s3 = s3 & "Cell pressure reading outside max limit" & vbNewLine
                If bCELLL Then s3 = s3 & "Cell pressure reading outside min limit" & vbNewLine

                If bDCDTH Then s3 = s3 & "DCDT reading outside max limit" & vbNewLine
                If bDCDTL Then s3 = s3 & "DCTD reading outside min limit" & vbNewLine

                If bpH Then s3 = s3 & "Pore pressure reading outside max limit" & vbNewLine
                If bpL Then s3 = s3 & "Pore pressure reading outside min limit" & vbNewLine

                If bLcH Then s3 = s3 & "Load cell reading outside max limit" & vbNewLine
                If bLcL Then s3 = s3 & "Load cell reading outside min limit" & vbNewLine

                If bLfH Then s3 = s3 & "Load frame encoder reading outside max limit" & vbNewLine
                If bLfL Then s3 = s3 & "Load frame encoder reading outside min limit" & vbNewLine

                s3 = s3 & "You should consider ignoring this test as invalid."

                ' MsgBox is modal and waits for the user, so this check needs an interactive
                ' session.
                MsgBox(s3, , "TriAxial Pro: Readings out of limits")

            End If
        End Sub

        ''' <summary>
        ''' Fills the conversion factors of four unit systems in U, indexed by the
        ''' GeoTechnicalUnitSystems values, so the array must already have those slots. In every set
        ''' Dx is copied from D after D is assigned, and Calculate_Test_Results uses Dx squared to
        ''' scale the area in its stress term. The SI set is all ones, so converting with it leaves
        ''' values unchanged.
        ''' </summary>
        Public Sub SetUnitConversions(ByRef U() As UnitConversion)

            ' IP
            U(GeoTechnicalUnitSystems.IP).A = 1
            U(GeoTechnicalUnitSystems.IP).c = 144
            U(GeoTechnicalUnitSystems.IP).D = 1
            U(GeoTechnicalUnitSystems.IP).Dx = U(GeoTechnicalUnitSystems.IP).D
            U(GeoTechnicalUnitSystems.IP).F = 0.001
            U(GeoTechnicalUnitSystems.IP).L = 1
            U(GeoTechnicalUnitSystems.IP).S = 0.144

            ' SI
            U(GeoTechnicalUnitSystems.SI).A = 1
            U(GeoTechnicalUnitSystems.SI).c = 1
            U(GeoTechnicalUnitSystems.SI).D = 1
            U(GeoTechnicalUnitSystems.SI).Dx = U(GeoTechnicalUnitSystems.SI).D
            U(GeoTechnicalUnitSystems.SI).F = 1
            U(GeoTechnicalUnitSystems.SI).L = 1
            U(GeoTechnicalUnitSystems.SI).S = 1

            ' IP2
            U(GeoTechnicalUnitSystems.IP2).A = 0.15500031000062
            U(GeoTechnicalUnitSystems.IP2).c = 0.020876826722338204
            U(GeoTechnicalUnitSystems.IP2).D = 0.39370078740157477
            U(GeoTechnicalUnitSystems.IP2).F = 0.2247191011235955
            U(GeoTechnicalUnitSystems.IP2).L = 3.280839895013123
            U(GeoTechnicalUnitSystems.IP2).S = 0.020876826722338204
            U(GeoTechnicalUnitSystems.IP2).Dx = U(GeoTechnicalUnitSystems.IP2).D

            ' SI2
            U(GeoTechnicalUnitSystems.SI2).A = 0.15500031000062
            U(GeoTechnicalUnitSystems.SI2).c = 2.0876826722338206E-05
            U(GeoTechnicalUnitSystems.SI2).D = 0.39370078740157477
            U(GeoTechnicalUnitSystems.SI2).F = 0.00022471910112359551
            U(GeoTechnicalUnitSystems.SI2).L = 3.280839895013123
            U(GeoTechnicalUnitSystems.SI2).S = 2.0876826722338206E-05
            U(GeoTechnicalUnitSystems.SI2).Dx = U(GeoTechnicalUnitSystems.SI2).D
        End Sub

        ''' <summary>
        ''' Turns each reading's raw values into engineering values, using reading 0 as the baseline
        ''' for time, axial strain, excess pore pressure and encoder strain, then runs
        ''' AutoStrengthEstimate when AutoEstimate is set. Readings must be in time order, with
        ''' reading 0 the start of shearing. Errors are shown in a message box instead of
        ''' propagating; with no readings the loop does nothing and the estimate fails on
        ''' Readings(-1), which the inner handler reports.
        ''' </summary>
        Public Sub Calculate_Test_Results(ByRef EST As TriaxialStrengthEstimateSettings, ByRef U As UnitConversion)

            ' temporary variables
            Dim A0 As Double

            Try


                For Each t In Readings

                    ' Determine raw loads
                    t.LOAD = t.READ_LOAD
                    ' For example READ_LOAD 2.5 with Zero_LoadCell 0.5, CAL_LoadCell 100 and
                    ' EX_LoadCell 10 gives LOAD (2.5 - 0.5) * 100 / 10 = 20.
                    t.LOAD += -Zero_LoadCell '' correct for zero offset
                    t.LOAD *= (CAL_LoadCell / EX_LoadCell)


                    ' Determine raw DCDT
                    t.DCDT = t.READ_DCDT
                    t.DCDT += -Zero_DCDT '' correct for zero offset
                    t.DCDT *= (CAL_DCDT / EX_DCDT)


                    ' Determine raw Pore Press
                    t.u = t.READ_PORE
                    t.u += -Zero_PorePress '' correct for zero offset
                    t.u *= (CAL_PorePress / EX_PorePress)

                    ' Determine raw Cell Press
                    t.s3t = t.READ_CELL
                    t.s3t += -Zero_CellPress '' correct for zero offset
                    t.s3t *= (CAL_CellPress / EX_CellPress)

                    ' Determine raw positions
                    t.PLATEN = t.READ_PLATTEN
                    ' The encoder count is divided by its calibration with no zero offset;
                    ' eEncoder below works from the difference of raw counts to reading 0 instead.
                    t.PLATEN *= 1 / CAL_LoadFrameEncoder


                    ' find the test minutes
                    A0 = t.TestTime.ToOADate - Readings(0).TestTime.ToOADate
                    A0 = Math.Round(A0 * 1440, 3)

                    t.TestTimeMin = A0

                    ' determine e1, the axial strain
                    t.e1 = (t.DCDT - Readings(0).DCDT) * 100 / Height
                    A0 = t.e1

                    ' determine corrected Area
                    t.AA = Math.PI * Diameter ^ 2 / (4 * (1 - t.e1 / 100))

                    ' determine sigm3' effective
                    t.s3e = t.s3t - t.u

                    ' determine sigm1' effective
                    t.s1e = t.s3e + (t.LOAD - Piston_Correction) / (t.AA * (U.Dx) ^ 2)

                    ' With Double operands a zero s3e yields Infinity or NaN instead of an
                    ' exception, so that case does not reach the Catch.
                    Try
                        t.OBLIQUITY = t.s1e / t.s3e
                    Catch ex As Exception
                        t.OBLIQUITY = 0
                    End Try

                    ' determine p' and q
                    t.q = 0.5 * (t.s1e - t.s3e)
                    t.p = 0.5 * (t.s1e + t.s3e)

                    ' determine excess pore pressures
                    t.uExcess = t.u - Readings(0).u

                    ' determine encoder
                    t.eEncoder = 100 * (t.READ_PLATTEN - Readings(0).READ_PLATTEN) / (CAL_LoadFrameEncoder * Height)

                    ' determine total stresses
                    t.s1t = t.s1e + t.u
                    t.qT = t.q

                    t.pT = 0.5 * (t.s1t + t.s3t)
                Next


                ' The estimate has its own handler, so a failure there is reported separately and
                ' the per-reading results above stay in place.
                Try
                    If AutoEstimate Then AutoStrengthEstimate(EST)


                Catch ex As Exception
                    MsgBox(ex.ToString, , "Geobase: Error with Strength AutoEstimation")


                End Try
            Catch ex As Exception
                MsgBox(ex.ToString, , "Geobase: Error Calculating Test Results")

            End Try

        End Sub

        ''' <summary>
        ''' Picks the failure reading from the q-versus-e1 curve and copies its values into the
        ''' summary fields. A window of nSTEPREAL readings slides from the start, and the first
        ''' window whose slope of q over e1 is at or below LIM_Slope marks failure at the highest q
        ''' inside that window; if no window qualifies, the last reading is used. q and e1 must
        ''' already be filled by Calculate_Test_Results, and with no readings the copy at the end
        ''' throws.
        ''' </summary>
        Public Sub AutoStrengthEstimate(ByRef E As TriaxialStrengthEstimateSettings)

            ' n is the last index, so a test with 301 readings has n = 300.
            Dim i As Integer, j As Integer, n As Integer = Readings.Count - 1
            Dim t As Double, nEND As Integer, nF As Integer
            Dim nDIV As Integer, nSTEPREAL As Integer, nMAX As Double


            If UseGreatestValue = False Then

                ' estimate effective strength
                nDIV = CInt(n / nDIVmax)
                nSTEPREAL = System.Math.Min(nDIV, nStep)
                nSTEPREAL = System.Math.Max(nSTEPREAL, 1)


                ' Failure defaults to the last reading, and nEND is the last start index whose
                ' window still fits in the list.
                nF = n : nEND = n - nSTEPREAL

                For i = 0 To nEND
                    Try
                        ' Slope over the window in q per percent strain; equal e1 at both ends
                        ' gives Infinity or NaN rather than an exception, and NaN never passes the
                        ' test below.
                        t = (Readings(i + nSTEPREAL).q - Readings(i).q) / (Readings(i + nSTEPREAL).e1 - Readings(i).e1)


                        ' With LIM_Slope 0, q rising from 150 to 160 across the window gives a
                        ' positive slope and is passed over, while q falling from 160 to 158
                        ' qualifies.
                        If t <= LIM_Slope Then
                            nMAX = Readings(i).q

                            ' j covers the whole window including both ends; >= lets a later equal
                            ' q win, so a tie picks the later reading.
                            For j = i To i + nSTEPREAL
                                If Readings(j).q >= nMAX Then
                                    nF = j : nMAX = Readings(j).q
                                End If
                            Next j
                            ' Only the first qualifying window counts, so a higher peak further
                            ' along does not change the result.
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Else
                ' THIS IS FOR OTHER METHOD
            End If

            ' Me is needed because the local nF hides the field of the same name.
            Me.nF = nF
            s1ef = Readings(nF).s1e ' sigma - 1 '
            qf = Readings(nF).q ' q '
            pf = Readings(nF).p 'p'

            s1tf = Readings(nF).s1t
            s3ef = Readings(nF).s3e
            s3tf = Readings(nF).s3t

            e1f = Readings(nF).e1
            uf = Readings(nF).u
            uEf = Readings(nF).uExcess
        End Sub

        ''' <summary>
        ''' Widens valmin and valmax in place with each reading's e1; the caller seeds both and they
        ''' never shrink, so the result spans the seeds as well as the data, and with no readings
        ''' both come back unchanged. The other FindMaxMin methods below work the same way on other
        ''' reading fields.
        ''' </summary>
        Public Sub FindMaxMin_e1(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.e1)
                valmin = Math.Min(valmin, t.e1)
            Next
        End Sub

        Public Sub FindMaxMin_s1e(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.s1e)
                valmin = Math.Min(valmin, t.s1e)
            Next
        End Sub

        Public Sub FindMaxMin_s1t(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.s1t)
                valmin = Math.Min(valmin, t.s1t)
            Next
        End Sub

        Public Sub FindMaxMin_s3e(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.s3e)
                valmin = Math.Min(valmin, t.s3e)
            Next
        End Sub

        Public Sub FindMaxMin_s3t(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.s3t)
                valmin = Math.Min(valmin, t.s3t)
            Next
        End Sub

        Public Sub FindMaxMin_u(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.u)
                valmin = Math.Min(valmin, t.u)
            Next
        End Sub

        Public Sub FindMaxMin_uExcess(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.uExcess)
                valmin = Math.Min(valmin, t.uExcess)
            Next
        End Sub

        Public Sub FindMaxMin_p(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.p)
                valmin = Math.Min(valmin, t.p)
            Next
        End Sub

        Public Sub FindMaxMin_q(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.q)
                valmin = Math.Min(valmin, t.q)
            Next
        End Sub

        Public Sub FindMaxMin_qt(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.qT)
                valmin = Math.Min(valmin, t.qT)
            Next
        End Sub

        Public Sub FindMaxMin_pt(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.pT)
                valmin = Math.Min(valmin, t.pT)
            Next
        End Sub

        ''' <summary>
        ''' Math.Max and Math.Min return NaN when either argument is NaN, so a 0/0 obliquity turns
        ''' both bounds into NaN for the rest of the scan and for any caller that keeps accumulating
        ''' into them.
        ''' </summary>
        Public Sub FindMaxMin_Obliquity(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.OBLIQUITY)
                valmin = Math.Min(valmin, t.OBLIQUITY)
            Next
        End Sub

        Public Sub FindMaxMin_TestMin(ByRef valmin As Double, ByRef valmax As Double)
            For Each t In Readings
                valmax = Math.Max(valmax, t.TestTimeMin)
                valmin = Math.Min(valmin, t.TestTimeMin)
            Next
        End Sub

        ''' <summary>
        ''' Sets axis titles, limits and grid spacing of g for a plot of quantity nIX against nIY
        ''' over the tests in T whose Include_InGraphs is set. Codes 0 to 11 are e1, s1e, s1t, s3e,
        ''' s3t, u, uExcess, p, pT, q, obliquity and time. Each range starts at 0 to 1 and widens to
        ''' the data, the division is doubled or halved until the range holds 4 to 10 divisions, and
        ''' the limits are then pushed outward to multiples of the division; MyU picks the stress
        ''' unit shown in the titles.
        ''' </summary>
        Public Shared Sub SetDefault_TestGraphSettings(ByRef T As List(Of TriaxialTest), ByRef g As GraphSetting,
            nIX As Integer, nIY As Integer, DIV_X As Double, DIV_Y As Double, SetColors As Boolean, MyU As Integer)
            ' nXE is the last index of T; an empty list leaves both ranges at 0 to 1.
            Dim nX As Double, nY As Double, nX2 As Double, nY2 As Double, i As Integer, nXE As Integer = T.Count - 1
            Dim vMin As Double, vMax As Double
            Dim s As String

            ' First set X Axis
            Select Case nIX
                ' Seeding nX with 1 and nX2 with 0 keeps 0 to 1 inside the axis even when the data
                ' span less.
                Case 0 'e1 '
                    nX = 1 : nX2 = 0
                    ' vMin and vMax are not reset between tests, so they accumulate across them;
                    ' since they start at 0 they add nothing beyond the 0-to-1 seed.
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_e1(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "Axial Strain e1 (%)"
                Case 1 's1e
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s1e(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "s1e " & StressUnit(MyU)
                Case 2 's1t
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s1t(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "s1t " & StressUnit(MyU)
                Case 3 's3e
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s3e(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "s3e " & StressUnit(MyU)
                Case 4 's3t
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s3t(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "s3t " & StressUnit(MyU)
                Case 5 'u
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_u(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "u " & StressUnit(MyU)
                Case 6 'u ex
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_uExcess(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "uExc " & StressUnit(MyU)
                Case 7 'p
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_p(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "p " & StressUnit(MyU)
                Case 8 'pT
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_pt(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "pT " & StressUnit(MyU)
                Case 9 'q
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_q(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "q " & StressUnit(MyU)
                Case 10 'obliquity
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_Obliquity(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "Obliq"
                Case 11 'time
                    nX = 1 : nX2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_TestMin(vMin, vMax)
                            nX = Math.Max(nX, vMax)
                            nX2 = Math.Min(nX2, vMin)
                        End If
                    Next : s = "Time (min)"


            End Select

            ' A range of 0 to 300 with DIV_X 50 holds 6 divisions and is kept; a range of 0 to 1
            ' with DIV_X 50 is halved eight times to 0.1953125, the first value giving at least 4
            ' divisions. DIV_X must be positive, since a zero division is doubled forever.
            Do
                If (nX - nX2) / DIV_X > 10 Then
                    DIV_X *= 2
                ElseIf (nX - nX2) / DIV_X < 4 Then
                    DIV_X /= 2
                Else : Exit Do
                End If
            Loop

            g.Xtitle = s

            ' Then Set Y axis
            vMin = 0 : vMax = 0
            Select Case nIY
                Case 0 'e1
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_e1(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "e1 (%)"
                Case 1 's1e
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s1e(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = GREEK_Sigma & ".1e " & StressUnit(MyU)
                Case 2 's1t
                    nY = 1 : nY2 = 0

                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s1t(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = GREEK_Sigma & ".1t " & StressUnit(MyU)
                Case 3 's3e
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s3e(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = GREEK_Sigma & ".3e " & StressUnit(MyU)
                Case 4 's3t
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_s3t(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = GREEK_Sigma & ".3t " & StressUnit(MyU)
                Case 5 'u
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_u(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "u " & StressUnit(MyU)
                Case 6 'uExcess
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_uExcess(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "uExcess " & StressUnit(MyU)
                Case 7 'p
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_p(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "p " & StressUnit(MyU)
                Case 8 'pT
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_pt(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "pT " & StressUnit(MyU)
                Case 9 'q
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_q(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "q " & StressUnit(MyU)
                Case 10 'obliquity
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_Obliquity(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "Obliq."
                Case 11 'time
                    nY = 1 : nY2 = 0
                    For i = 0 To nXE
                        If T(i).Include_InGraphs Then
                            T(i).FindMaxMin_TestMin(vMin, vMax)
                            nY = Math.Max(nY, vMax)
                            nY2 = Math.Min(nY2, vMin)
                        End If
                    Next : s = "Time (min)"

            End Select

            Do
                If (nY - nY2) / DIV_Y > 10 Then
                    DIV_Y *= 2
                ElseIf (nY - nY2) / DIV_Y < 4 Then
                    DIV_Y /= 2
                Else : Exit Do
                End If
            Loop

            g.Ytitle = s


            ' Int rounds toward minus infinity, so nX2 = -3.2 with DIV_X 2 becomes (-1 - 2) * 2 =
            ' -6; the maximum always gains at least one division of headroom, so 13.7 becomes 14
            ' and exactly 14 becomes 16.
            If nX2 < 0 Then nX2 = (-1 + Int(nX2 / DIV_X)) * DIV_X
            nX = (1 + Int(nX / DIV_X)) * DIV_X
            ' A Y minimum between -0.01 * DIV_Y and 0 is kept unrounded, so slight negative noise
            ' does not add a whole division below zero.
            If nY2 < -0.01 * DIV_Y Then nY2 = (-1 + Int(nY2 / DIV_Y)) * DIV_Y
            nY = (1 + Int(nY / DIV_Y)) * DIV_Y

            g.Xmax = nX
            g.Xmin = nX2
            g.Ymax = nY
            g.Ymin = nY2

            ' When SetColors is False only titles and limits change; the pens, grid switches and
            ' grid spacings in g keep their previous values, so the computed divisions are not
            ' stored either.
            If SetColors Then
                g.XaxisPen = New System.Drawing.Pen(Color.Black)
                g.YaxisPen = New System.Drawing.Pen(Color.Black)
                g.XaxisPen.Width = 1
                g.YaxisPen.Width = 1
                g.MajorGridPenX = New System.Drawing.Pen(Color.Gray)
                g.MajorGridPenY = New System.Drawing.Pen(Color.Gray)
                g.MinorGridPenX = New System.Drawing.Pen(Color.LightGray)
                g.MinorGridPenY = New System.Drawing.Pen(Color.LightGray)
                g.TickSizeX = 10
                g.TickSizeY = 10
                g.UseAutoScale = True
                g.UseAutoScaleX = True
                g.UseAutoScaleY = True
                g.UseMajorGridX = True
                g.UseMajorGridY = True
                g.UseMinorGridX = False
                g.UseMinorTickY = False
                g.MajorGridX = DIV_X
                g.MajorGridY = DIV_Y
                g.MinorGridX = DIV_X * 0.5
                g.MinorGridY = DIV_Y * 0.5
            End If
        End Sub

        ''' <summary>
        ''' Label for stress unit codes 0 to 3; any other code gives a single space, so the titles
        ''' built from it still read cleanly.
        ''' </summary>
        Public Shared Function StressUnit(ByRef i As Integer) As String
            Dim s As String = " "

            Select Case i
                Case 0 : s = "(psi)"
                Case 1 : s = "(psf)"
                Case 2 : s = "(kPa)"
                Case 3 : s = "(MPa)"

            End Select


            Return s
        End Function


        ''' <summary>
        ''' Default grid division for quantity code myType, using the same codes as
        ''' SetDefault_TestGraphSettings; stress codes 1 to 9 depend on the unit code myU, and a
        ''' unit code outside 0 to 3 or an unknown myType leaves DIV as passed in.
        ''' </summary>
        Public Shared Sub GetDefaultUnitDivisions(ByVal myType As Integer, ByRef DIV As Double, ByRef myU As Integer)

            Select Case myType
                ' Each selection is a graph for various data types

                Case 0 : DIV = 1

                Case 1
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select


                Case 2
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 3
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 4
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 5
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 6
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 7
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 8
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 9
                    Select Case myU
                        Case 0 : DIV = 10
                        Case 1 : DIV = 1
                        Case 2 : DIV = 50
                        Case 3 : DIV = 1
                    End Select

                Case 10
                    DIV = 1

                Case 11
                    DIV = 20

            End Select


        End Sub


        ''' <summary>
        ''' For each test in T with Include_InStats set, takes the failure value of quantity nXI
        ''' into VAL; if any test was taken, it gets the division for that quantity and unit and
        ''' passes it with VAL to SetStandardPercentageLimits and GetRangePercentages, which fill
        ''' LIML, LIMU and PR. The codes match SetDefault_TestGraphSettings, and with no test
        ''' included VAL and the outputs are left untouched.
        ''' </summary>
        Public Sub Calculate_StatisticsForTriaxialTests(ByRef T As List(Of TriaxialTest), ByRef VAL() As Double,
                                                         ByRef PR() As Double, ByRef LIML() As Double, ByRef LIMU() As Double, ByRef MyU As Integer,
                                                        ByRef nXI As Integer)

            Dim nTE As Integer = T.Count - 1, nTS As Integer, nC As Integer = -1, v1 As Double
            ' n and Nmax are passed unchanged to SetStandardPercentageLimits.
            Dim n As Integer = 2, Nmax As Integer = 10, DIVX As Double
            For nTS = 0 To nTE
                ' Check if should be included
                If T(nTS).Include_InStats Then
                    Select Case nXI
                        Case 0 : v1 = T(nTS).e1f
                        Case 1
                            v1 = T(nTS).s1ef
                        Case 2
                            v1 = T(nTS).s1tf
                        Case 3
                            v1 = T(nTS).s3ef
                        Case 4
                            v1 = T(nTS).s3tf
                        Case 5
                            v1 = T(nTS).uf
                        Case 6
                            v1 = T(nTS).uEf
                        Case 7
                            v1 = T(nTS).pf
                        ' pf + uf equals pT at the failure reading, since pT = p + u by
                        ' construction in Calculate_Test_Results.
                        Case 8 : v1 = T(nTS).pf + T(nTS).uf
                        Case 9
                            v1 = T(nTS).qf

                        Case 10
                            ' Obliquity and time have no summary field, so they are read from
                            ' reading nF; this needs the test's readings loaded and nF a valid
                            ' index.
                            v1 = T(nTS).Readings(CInt(T(nTS).nF)).OBLIQUITY
                        Case 11
                            v1 = T(nTS).Readings(CInt(T(nTS).nF)).TestTimeMin

                    End Select

                    nC += 1
                    ' ReDim Preserve sets VAL to exactly nC + 1 entries each time, so an array
                    ' passed in larger is cut down to the number of included tests.
                    ReDim Preserve VAL(nC)
                    VAL(nC) = v1

                End If
            Next

            If nC >= 0 Then
                DIVX = GetUnitDivision_TestParameter(nXI, MyU)
                SetStandardPercentageLimits(VAL, DIVX, n, Nmax, LIML, LIMU)
                GetRangePercentages(VAL, LIML, LIMU, PR)
            End If


        End Sub

        ''' <summary>
        ''' Division for statistics by quantity code and unit code; any combination not listed
        ''' returns 0, the Function's default value.
        ''' </summary>
        Public Function GetUnitDivision_TestParameter(ByRef nXI As Integer, ByRef MyU As Integer) As Double


            Select Case nXI
                Case 0
                    GetUnitDivision_TestParameter = 0.25

                Case 1
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 2
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 3
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 4
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 5
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 6
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 7
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 8
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 9
                    Select Case MyU
                        Case 0 : GetUnitDivision_TestParameter = 10
                        Case 1 : GetUnitDivision_TestParameter = 0.5
                        Case 2 : GetUnitDivision_TestParameter = 25
                        Case 3 : GetUnitDivision_TestParameter = 1
                    End Select

                Case 10

                    GetUnitDivision_TestParameter = 1

                Case 11

                    GetUnitDivision_TestParameter = 5

            End Select

        End Function

        ''' <summary>
        ''' Sets titles and limits of g for a plot of the percentages PR over the ranges LIML to
        ''' LIMU. X runs from one division below the first lower limit to one division above the
        ''' last upper limit, and Y from 0 to the largest percentage rounded up past the next
        ''' multiple of DIVY, capped at 100. LIMU and PR need at least as many entries as LIML, and
        ''' nIX outside 0 to 11 leaves the X title Nothing.
        ''' </summary>
        Sub SetDefault_StatisticsGraphSettings(ByVal PR() As Double, ByVal LIML() As Double, ByVal LIMU() As Double, ByVal DIVX As Double, ByVal DIVY As Double, ByRef g As GraphSetting, ByVal nIX As Integer, SetColors As Boolean, ByVal MyU As Integer)
            Dim s0 As String
            Dim i As Integer, nXMAX As Integer
            Dim nXMIN As Double, nXMAX2 As Double, nYMIN As Double, nYMAX As Double


            ' set X title
            Select Case nIX
                Case 0 : s0 = "e1 at Failure (%)"
                Case 1 : s0 = "s1e at Failure " & StressUnit(MyU)
                Case 2 : s0 = "s1t at Failure " & StressUnit(MyU)
                Case 3 : s0 = "s3e at Failure " & StressUnit(MyU)
                Case 4 : s0 = "s3t at Failure " & StressUnit(MyU)
                Case 5 : s0 = "u  at Failure " & StressUnit(MyU)
                Case 6 : s0 = "uExcess at Failure " & StressUnit(MyU)
                Case 7 : s0 = "p at Failure " & StressUnit(MyU)
                Case 8 : s0 = "pT  at Failure " & StressUnit(MyU)
                Case 9 : s0 = "q  at Failure " & StressUnit(MyU)
                Case 10 : s0 = "Obliquity  at Failure "
                Case 11 : s0 = "Time to Reach Failure (min)"
            End Select
            g.Xtitle = s0

            ' set y title
            s0 = "(%)"
            g.Ytitle = s0

            ' set x maximum

            nXMIN = LIML(0) - DIVX : nXMAX = LIML.GetUpperBound(0)
            nXMAX2 = LIMU(nXMAX) + DIVX
            ' set y maximum
            nYMIN = 0 : nYMAX = 0
            For i = 0 To nXMAX
                nYMAX = Math.Max(PR(i), nYMAX)
            Next
            ' A largest percentage of 37 with DIVY 10 gives 40, and exactly 40 gives 50, before
            ' the cap at 100.
            nYMAX = Int(nYMAX / DIVY) * DIVY + DIVY
            nYMAX = Math.Min(100, nYMAX)

            g.Xmax = nXMAX2
            g.Xmin = nXMIN
            g.Ymax = nYMAX
            g.Ymin = nYMIN

            If SetColors Then
                g.XaxisPen = New System.Drawing.Pen(Color.Black)
                g.YaxisPen = New System.Drawing.Pen(Color.Black)
                g.XaxisPen.Width = 1
                g.YaxisPen.Width = 1
                g.MajorGridPenX = New System.Drawing.Pen(Color.Gray)
                g.MajorGridPenY = New System.Drawing.Pen(Color.Gray)
                g.MinorGridPenX = New System.Drawing.Pen(Color.LightGray)
                g.MinorGridPenY = New System.Drawing.Pen(Color.LightGray)
                g.TickSizeX = 10
                g.TickSizeY = 10
                g.UseAutoScale = True
                g.UseAutoScaleX = True
                g.UseAutoScaleY = True
                g.UseMajorGridX = True
                g.UseMajorGridY = True
                g.UseMinorGridX = False
                g.UseMinorTickY = False
                g.MajorGridX = DIVX
                g.MajorGridY = DIVY
                g.MinorGridX = DIVX * 0.5
                g.MinorGridY = DIVY * 0.5
            End If
        End Sub

        ''' <summary>
        ''' Returns each reading's e1 in list order as a new array, or Nothing when there are no
        ''' readings, so callers must check for Nothing. The other array functions below do the same
        ''' for their own reading fields.
        ''' </summary>
        Public Function e1() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).e1
            Next
            Return j
        End Function

        Public Function s1e() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).s1e
            Next
            Return j
        End Function

        Public Function s3e() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).s3e
            Next
            Return j
        End Function

        Public Function s1t() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).s1t
            Next
            Return j
        End Function

        Public Function s3t() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).s3t
            Next
            Return j

        End Function

        Public Function q() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).q
            Next
            Return j
        End Function

        Public Function p() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).p
            Next
            Return j
        End Function

        Public Function pt() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).pT
            Next
            Return j
        End Function

        Public Function OBLIQUITY() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).OBLIQUITY
            Next
            Return j
        End Function

        Public Function u() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).u
            Next
            Return j
        End Function

        Public Function uExcess() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).uExcess
            Next
            Return j
        End Function

        Public Function TestTimeMin() As Double()
            If Readings.Count = 0 Then Return Nothing

            Dim nEND As Integer = Readings.Count - 1
            Dim j(nEND) As Double
            Dim i As Integer
            For i = 0 To nEND
                j(i) = Readings(i).TestTimeMin
            Next
            Return j
        End Function




        ''' <summary>
        ''' Like ModifyUnits, but an instance method that uses factor c instead of S for every
        ''' stress and pressure calibration. It multiplies in place, so repeating the call compounds
        ''' the factors; strains, obliquity, times and the raw READ values are left unchanged.
        ''' </summary>
        Public Sub Convert_TestUnits(ByRef U As UnitConversion)

            CAL_CellPress *= U.c
            CAL_PorePress *= U.c
            CAL_DCDT *= U.D
            CAL_LoadCell *= U.F
            CAL_LoadFrameEncoder *= U.D
            Depth *= U.L
            Diameter *= U.D
            Height *= U.D
            SpecimenInitialStress *= U.c ' initial specimen stress

            For Each t2 In Readings
                t2.AA *= U.A
                t2.DCDT *= U.D
                t2.LOAD *= U.F
                t2.p *= U.c
                t2.PLATEN *= U.D
                t2.pT *= U.c
                t2.q *= U.c
                t2.s1e *= U.c
                t2.s1t *= U.c
                t2.s3e *= U.c
                t2.s3t *= U.c
                t2.u *= U.c
                t2.uExcess *= U.c
            Next


            pf = pf * U.c
            qf = qf * U.c
            s1ef *= U.c
            s1tf *= U.c
            s3ef *= U.c
            s3tf *= U.c
            uEf *= U.c
            uf *= U.c

        End Sub

        ''' <summary>
        ''' Scales the stress values by c together with each reading's AA, DCDT and PLATEN, while
        ''' the header calibrations, dimensions, depth and each reading's LOAD stay as they are.
        ''' </summary>
        Public Sub Convert_TestUnitsStress(ByRef U As UnitConversion)


            SpecimenInitialStress *= U.c ' initial specimen stress

            For Each t2 In Readings
                t2.AA *= U.A
                t2.DCDT *= U.D
                t2.p *= U.c
                t2.PLATEN *= U.D
                t2.pT *= U.c
                t2.q *= U.c
                t2.s1e *= U.c
                t2.s1t *= U.c
                t2.s3e *= U.c
                t2.s3t *= U.c
                t2.u *= U.c
                t2.uExcess *= U.c
            Next


            pf = pf * U.c
            qf = qf * U.c
            s1ef *= U.c
            s1tf *= U.c
            s3ef *= U.c
            s3tf *= U.c
            uEf *= U.c
            uf *= U.c


        End Sub
    End Class

    ''' <summary>
    ''' One sample in time: TestTime and the five READ values come from the importers or XML, and
    ''' the remaining fields are derived by Calculate_Test_Results.
    ''' </summary>
    Public Class TriaxialInstrumentReading
        Public TestTime As DateTime
        ''' <summary>
        ''' Minutes since reading 0, rounded to three decimals.
        ''' </summary>
        Public TestTimeMin As Double
        Public DCDT As Double
        Public LOAD As Double
        Public PLATEN As Double
        Public s1e As Double
        Public s3e As Double
        Public s1t As Double
        Public s3t As Double
        Public pT As Double
        Public qT As Double
        Public p As Double
        Public q As Double
        Public u As Double
        Public uExcess As Double
        ''' <summary>
        ''' e1 and eEncoder are axial strains in percent from the DCDT and the load frame encoder;
        ''' AA is the strain-corrected area and OBLIQUITY is s1e / s3e.
        ''' </summary>
        Public e1 As Double
        Public eEncoder As Double
        Public AA As Double
        Public OBLIQUITY As Double

        ''' <summary>
        ''' Raw instrument outputs as read from the file; Calculate_Test_Results reads these without
        ''' writing them, so the calculation can be repeated from the same data.
        ''' </summary>
        Public READ_LOAD As Double
        Public READ_DCDT As Double
        Public READ_CELL As Double
        Public READ_PORE As Double
        Public READ_PLATTEN As Double
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies every field into a new instance; all of them are value types, so the copy is
        ''' independent of the original.
        ''' </summary>
        Public Function Clone() As TriaxialInstrumentReading
            Dim m As New TriaxialInstrumentReading

            m.TestTime = TestTime
            m.TestTimeMin = TestTimeMin
            m.DCDT = DCDT
            m.LOAD = LOAD
            m.PLATEN = PLATEN
            m.s1e = s1e
            m.s3e = s3e
            m.s1t = s1t
            m.s3t = s3t
            m.pT = pT
            m.qT = qT
            m.p = p
            m.q = q
            m.u = u
            m.uExcess = uExcess
            m.e1 = e1
            m.eEncoder = eEncoder
            m.AA = AA
            m.OBLIQUITY = OBLIQUITY

            m.READ_LOAD = READ_LOAD
            m.READ_DCDT = READ_DCDT
            m.READ_CELL = READ_CELL
            m.READ_PORE = READ_PORE
            m.READ_PLATTEN = READ_PLATTEN

            Return m

        End Function

        ''' <summary>
        ''' The two-argument WriteStartElement takes ID as a namespace URI, so each reading element
        ''' carries its index as its namespace; TriaxialTest.ReadFromXML matches on LocalName, so
        ''' the namespace does not affect loading.
        ''' </summary>
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("TriaxialInstrumentReading", ID)

            w.WriteElementString("TestTime", TestTime)
            w.WriteElementString("TestTimeMin", TestTimeMin)
            w.WriteElementString("DCDT", DCDT)
            w.WriteElementString("LOAD", LOAD)
            w.WriteElementString("PLATEN", PLATEN)
            w.WriteElementString("s1e", s1e)
            w.WriteElementString("s3e", s3e)
            w.WriteElementString("s1t", s1t)
            w.WriteElementString("s3t", s3t)
            w.WriteElementString("pT", pT)
            w.WriteElementString("qT", qT)
            w.WriteElementString("p", p)
            w.WriteElementString("q", q)
            w.WriteElementString("u", u)
            w.WriteElementString("uExcess", uExcess)
            w.WriteElementString("e1", e1)
            w.WriteElementString("eEncoder", eEncoder)
            w.WriteElementString("AA", AA)
            w.WriteElementString("OBLIQUITY", OBLIQUITY)

            w.WriteElementString("READ_LOAD", READ_LOAD)
            w.WriteElementString("READ_DCDT", READ_DCDT)
            w.WriteElementString("READ_CELL", READ_CELL)
            w.WriteElementString("READ_PORE", READ_PORE)
            w.WriteElementString("READ_PLATTEN", READ_PLATTEN)


            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Fills fields from matching child elements; absent ones keep their values, and a
        ''' malformed number or date throws because the conversions have no handler.
        ''' </summary>
        Sub ReadFromXML(ByRef w As XmlNodeList)

            For Each xl0 As XmlNode In w
                Select Case xl0.LocalName
                    Case "TestTime"
                        TestTime = CDate(xl0.InnerText)

                    Case "TestTimeMin" : TestTimeMin = CDbl(xl0.InnerText)
                    Case "DCDT" : DCDT = CDbl(xl0.InnerText)
                    Case "LOAD" : LOAD = CDbl(xl0.InnerText)
                    Case "PLATEN" : PLATEN = CDbl(xl0.InnerText)
                    Case "s1e" : s1e = CDbl(xl0.InnerText)
                    Case "s3e" : s3e = CDbl(xl0.InnerText)
                    Case "s1t" : s1t = CDbl(xl0.InnerText)
                    Case "s3t" : s3t = CDbl(xl0.InnerText)
                    Case "pT" : pT = CDbl(xl0.InnerText)
                    Case "qT" : qT = CDbl(xl0.InnerText)
                    Case "p" : p = CDbl(xl0.InnerText)
                    Case "q" : q = CDbl(xl0.InnerText)
                    Case "u" : u = CDbl(xl0.InnerText)
                    Case "uExcess" : uExcess = CDbl(xl0.InnerText)
                    Case "e1" : e1 = CDbl(xl0.InnerText)
                    Case "eEncoder" : eEncoder = CDbl(xl0.InnerText)
                    Case "AA" : AA = CDbl(xl0.InnerText)
                    Case "OBLIQUITY" : OBLIQUITY = CDbl(xl0.InnerText)

                    Case "READ_LOAD" : READ_LOAD = CDbl(xl0.InnerText)
                    Case "READ_DCDT" : READ_DCDT = CDbl(xl0.InnerText)
                    Case "READ_CELL" : READ_CELL = CDbl(xl0.InnerText)
                    Case "READ_PORE" : READ_PORE = CDbl(xl0.InnerText)
                    Case "READ_PLATTEN" : READ_PLATTEN = CDbl(xl0.InnerText)


                End Select
            Next

        End Sub


    End Class


    ''' <summary>
    ''' Options for estimating strength from tests: failure criterion type and flags, the user
    ''' values c_user and FR_User, boring and soil indices, and the list of test type codes to
    ''' include. In this file they are only created, copied and serialized.
    ''' </summary>
    Public Class TriaxialStrengthEstimateSettings
        Public Name As String

        '  selected failure criteria:
        Public CF_Type As Integer
        Public CF_ForceZero As Boolean
        Public CF_UseConly As Boolean
        Public c_user As Double
        Public FR_User As Double


        ''' <summary>
        ''' Codes stored in TestTypes.
        ''' </summary>
        Public Const Test_Triaxial As Integer = 0

        Public Const Test_DirectShear As Integer = 1

        ''' <summary>
        ''' Both default to -1 and are only copied and serialized here.
        ''' </summary>
        Public BoringIndex As Integer = -1
        Public SoilIndex As Integer = -1

        ' Set default properties of each strength estimation
        Public Sub New(Optional ResetDefault As Boolean = True)
            Name = "Set"


            ' False skips the defaults, which Clone and ReadFromXML rely on so that TestTypes is
            ' filled only from the source and not prefixed with Test_Triaxial.
            If ResetDefault Then SetDefaultStrength_EstimateSettings()
        End Sub

        ''' <summary>
        ''' Field initializers run before the constructor body even though this line comes after it,
        ''' so the list exists when SetDefaultStrength_EstimateSettings adds to it.
        ''' </summary>
        Public TestTypes As New List(Of Integer)


        ''' <summary>
        ''' The codes are copied into the new instance's own list, so changing one object's
        ''' TestTypes does not affect the other.
        ''' </summary>
        Public Function Clone() As TriaxialStrengthEstimateSettings
            Dim m As New TriaxialStrengthEstimateSettings(False)

            m.Name = Name
            m.CF_Type = CF_Type
            m.CF_ForceZero = CF_ForceZero
            m.CF_UseConly = CF_UseConly
            m.c_user = c_user
            m.FR_User = FR_User
            m.BoringIndex = BoringIndex
            m.SoilIndex = SoilIndex

            m.TestTypes.Clear()
            m.TestTypes.AddRange(TestTypes)

            Return m
        End Function

        ''' <summary>
        ''' Adds Test_Triaxial rather than replacing the list, so calling it on an object that
        ''' already has entries adds another one.
        ''' </summary>
        Sub SetDefaultStrength_EstimateSettings()
            CF_ForceZero = False

            CF_Type = 0

            CF_UseConly = False
            TestTypes.Add(Test_Triaxial)
        End Sub
        ''' <summary>
        ''' Writes the whole list under one element carrying the ID attribute; each entry gets its
        ''' position, starting at 0, as its own ID.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, ByRef TL As List(Of TriaxialStrengthEstimateSettings))

            w.WriteStartElement("TriaxialStrengthEstimateSettings")

            w.WriteAttributeString("ID", ID)  ' Now Write the attribute.

            Dim s As Integer = -1
            For Each t As TriaxialStrengthEstimateSettings In TL
                s = s + 1
                ' s is an Integer passed to a ByRef String parameter; VB converts it into a
                ' temporary, so the counter itself is not changed by the call.
                t.WriteToXML(w, s)
            Next

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Replaces TL's contents with one settings object per child element named
        ''' TriaxialStrengthEstimateSetting, the singular name the instance writer uses; other
        ''' children are ignored. Each object is built without defaults, so its TestTypes comes only
        ''' from the file.
        ''' </summary>
        Public Shared Sub ReadFromXML(ByRef w As XmlNodeList, ByRef TL As List(Of TriaxialStrengthEstimateSettings))

            TL.Clear()
            For Each xl0 As XmlNode In w

                Select Case xl0.LocalName
                    Case "TriaxialStrengthEstimateSetting"
                        Dim t As New TriaxialStrengthEstimateSettings(False)
                        t.ReadFromXML(xl0.ChildNodes) : TL.Add(t)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Entry element for one settings object; the list of codes is written as repeated TestType
        ''' elements, one per code.
        ''' </summary>
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("TriaxialStrengthEstimateSetting")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("CF_Type", CF_Type)
            w.WriteElementString("CF_ForceZero", CF_ForceZero)
            w.WriteElementString("CF_UseConly", CF_UseConly)
            w.WriteElementString("c_user", c_user)
            w.WriteElementString("FR_User", FR_User)
            w.WriteElementString("BoringIndex", BoringIndex)
            w.WriteElementString("SoilIndex", SoilIndex)

            For Each tt In TestTypes
                w.WriteElementString("TestType", tt)
            Next

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Clears TestTypes first so the file's list replaces it, then appends one code per
        ''' TestType element in order; other fields keep their values when their element is absent.
        ''' </summary>
        Sub ReadFromXML(ByRef xl As XmlNodeList)
            TestTypes.Clear()
            For Each xl0 As XmlNode In xl
                Dim myname As String = xl0.LocalName
                Select Case myname
                    Case "Name" : Name = xl0.InnerText
                    Case "CF_Type" : CF_Type = CInt(xl0.InnerText)
                    Case "CF_ForceZero" : CF_ForceZero = CBool(xl0.InnerText)
                    Case "CF_UseConly" : CF_UseConly = CBool(xl0.InnerText)
                    Case "c_user" : c_user = CDbl(xl0.InnerText)
                    Case "FR_User" : FR_User = CDbl(xl0.InnerText)
                    Case "BoringIndex" : BoringIndex = CInt(xl0.InnerText)
                    Case "SoilIndex" : SoilIndex = CInt(xl0.InnerText)
                    Case "TestType"
                        Dim i As Integer = CInt(xl0.InnerText)
                        TestTypes.Add(i)

                End Select

            Next

        End Sub

    End Class

    ''' <summary>
    ''' Plain data holder for averaged strength results; nothing in this file sets or reads its
    ''' fields.
    ''' </summary>
    Public Class TriaxialAverageTestStrength
        Public Name As String
        Public c As Double
        Public a As Double
        Public FR As Double

        Public CF_Ln_a As Double
        Public CF_Ln_c As Double
        Public IsCalculated As Boolean

        Public AVE_e1f As Double
        Public AVE_qF As Double
        Public AVE_pF As Double
        Public STD_e1f As Double
        Public STD_qF As Double
        Public STD_pF As Double
        ''' <summary>
        ''' List of GeotechTest objects from MOD_GeotechTest, empty on creation.
        ''' </summary>
        Public ListOfTests As New List(Of MOD_GeotechTest.GeotechTest)
    End Class
End Module
End Namespace
