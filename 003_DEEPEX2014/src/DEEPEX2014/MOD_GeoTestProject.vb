Imports System.IO
Imports System.Text
Imports System.Xml
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Module MOD_GeoTestProject

    ''' <summary>
    ''' Project-wide holder of the current geotechnical tests, shared by everything that imports
    ''' this module.
    ''' </summary>
    Public GeoTechData As New GeoBaseProject
    '''A class that serves as a holder for all geotechnical tests
	'''that are part of IntErReview, DEEPEX and YPL
	Public Class GeoBaseProject
		Public MyInfo As New MOD_GeoBaseProject.GeoBaseProjectInfo
		''' <summary>
		''' Shared, so the setting applies to every GeoBaseProject instance at once, not per
		''' project.
		''' </summary>
		Public Shared UseTableFormat As Boolean
		'these are address only lists
		Public AtterbergLimits As New List(Of MOD_GeotechTest.GeotechTest)
		Public FieldVaneTests As New List(Of MOD_GeotechTest.GeotechTest)
		Public PocketPenetrometer As New List(Of MOD_GeotechTest.GeotechTest)
		Public TriaxialTests As New List(Of MOD_GeotechTest.GeotechTest)
		Public UU_Tests As New List(Of MOD_GeotechTest.GeotechTest)
		Public DirectShear As New List(Of MOD_GeotechTest.GeotechTest)
		Public SieveTests As New List(Of MOD_GeotechTest.GeotechTest)
		Public OCRprofiles As New List(Of MOD_GeotechTest.GeotechTest)
		Public DensityTests As New List(Of MOD_GeotechTest.GeotechTest)
		Public Sections As New List(Of MOD_CrossSectionPlan.CrossSectionPlan)
		Public ShearEstimateSettings As New List(Of MOD_Triaxial.TriaxialStrengthEstimateSettings)
		Public ShearStrengthFit As New List(Of MOD_Triaxial.TriaxialAverageTestStrength)
		Public Shared DBfileLocation As String '=> for linking to DEEPEX desktop OpenWithNotepad

		''' <summary>Converts object into XML object.</summary>
		''' <param name="P1">The input Geo Project</param>
		Public Shared Function writeToXMLString(ByRef P1 As GeoBaseProject) As String
			Dim xml As String
			Dim stream As StringBuilder = New StringBuilder()
			Try
				Dim settings As XmlWriterSettings = New XmlWriterSettings
				settings.Indent = True
				settings.IndentChars = vbTab
				settings.Encoding = New System.Text.UTF8Encoding
				Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
				' "ALL" becomes the ID passed to WriteToXML for the root GeoBaseProject element.
				P1.WriteToXML(writer, "ALL")
				' Flush before Close so all buffered output reaches the StringBuilder before it is
				' read below.
				writer.Flush()
				writer.Close()
			Catch ex As Exception
				' Any failure while writing returns an empty string rather than a partial
				' document.
				Return ""
			End Try
			xml = stream.ToString()
			Return xml
		End Function
		Public Shared Function readXMLString(ByRef xml As String, ByRef P As GeoBaseProject) As Boolean
			' P is always replaced by a new project first, so the caller's previous project is
			' never merged with the file.
			P = New GeoBaseProject
			Try
				Dim reader As XmlReader = XmlReader.Create(New StringReader(xml))
				Dim xDoc As New Xml.XmlDocument
				xDoc.Load(reader)
				' Only a root element named GeoBaseProject is read; any other root leaves P empty
				' but still returns True.
				Dim xL As Xml.XmlNodeList = xDoc.SelectNodes("/GeoBaseProject")
				For Each xN As Xml.XmlNode In xL
					Dim name As String = xN.LocalName
					Select Case name
						Case "GeoBaseProject"
							P.ReadFromXML(xN.ChildNodes)
					End Select
				Next
				reader.Close()
			Catch ex As Exception
				' On a parse error P keeps whatever was read before the exception, and the result
				' is False.
				Return False
			End Try
			Return True

		End Function
		''' <summary>
		''' Resets the general project info
		''' </summary>
		''' <param name="P3">The 3D project holding the borings, SPT records and CPT logs</param>

		Public Sub ResetInfo(ByRef P3 As MOD_3D_Project.Project3D_Deep)
			' Summaries are rebuilt from this project's tests together with the 3D project's
			' borings, SPT records and CPT logs.
			MyInfo.GenerateSummarysFromGeoTest(Me, P3.Borings, P3.SPT_Records, P3.CPTlogs, MOD_3D_Project.GeneralInfo(), True)
		End Sub
		''' <summary>
		''' Adds all of the boring indices to a list, then removes duplicates
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function ReturnListOfApplicableBorings() As List(Of Integer)
			' Only Atterberg, field vane, pocket penetrometer and sieve tests count; triaxial, UU,
			' direct shear, OCR and density tests add no borings here.
			Dim TR As New List(Of Integer)
			TR.AddRange(ReturnListOfApplicableBorings(AtterbergLimits))
			TR.AddRange(ReturnListOfApplicableBorings(FieldVaneTests))
			TR.AddRange(ReturnListOfApplicableBorings(PocketPenetrometer))
			TR.AddRange(ReturnListOfApplicableBorings(SieveTests))
			' Each list is already free of duplicates, but the same boring can appear in several
			' lists, so the combined list is deduplicated again.
			Mod_Math.ListRemoveDuplicates(TR)
			Return TR
		End Function
		''' <summary>
		''' Creates a list of borings that can be used as a list selection 
		''' </summary>
		''' <param name="T1">A list of Tests</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function ReturnListOfApplicableBorings(ByRef T1 As List(Of MOD_GeotechTest.GeotechTest)) As List(Of Integer)
			Dim TR As New List(Of Integer)
			For Each t As MOD_GeotechTest.GeotechTest In T1
				' A boring index of zero or less means no boring is assigned, and that test is
				' skipped.
				If Not t.BoringIndex <= 0 Then TR.Add(t.BoringIndex)
			Next
			Mod_Math.ListRemoveDuplicates(TR)
			Return TR
		End Function

		Public Sub ReadFromXML(ByRef xL As Xml.XmlNodeList)
			' Reading replaces the tests rather than adding to them; Sections and ShearStrengthFit
			' are not cleared here.
			EraseAllTests()
			ShearEstimateSettings.Clear()
			For Each xN As Xml.XmlNode In xL
				Dim name As String = xN.LocalName
				Select Case name
					Case "AtterbergLimitTests"
						ReadTestList(xN.ChildNodes, AtterbergLimits)
					Case "FieldVaneTests"
						ReadTestList(xN.ChildNodes, FieldVaneTests)
					Case "PocketPenetrometerTests"
						ReadTestList(xN.ChildNodes, PocketPenetrometer)
					Case "SieveTests"
						ReadTestList(xN.ChildNodes, SieveTests)
					Case "OCRprofiles"
						ReadTestList(xN.ChildNodes, OCRprofiles)
					Case "TriaxialTests"
						ReadTestList(xN.ChildNodes, TriaxialTests)
					Case "UU_Tests"
						ReadTestList(xN.ChildNodes, UU_Tests)
					Case "DirectShear"
						ReadTestList(xN.ChildNodes, DirectShear)
					Case "DensityTests"
						ReadTestList(xN.ChildNodes, DensityTests)
					Case "GeoBaseProjectInfo"
						MyInfo.ReadFromXML(xN.ChildNodes)
					Case "CrossSections"
						MOD_CrossSectionPlan.CrossSectionPlan.ReadListFromXML(xN.ChildNodes, Sections)
					Case "TriaxialStrengthEstimateSettings"
						MOD_Triaxial.TriaxialStrengthEstimateSettings.ReadFromXML(xN.ChildNodes, ShearEstimateSettings)
				End Select
			Next
		End Sub
		''' <summary>Writes all of the test lists into the xml file</summary>
		''' <param name="x"></param>
		''' <param name="ID"></param>
		Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
			x.WriteStartElement("GeoBaseProject")
			x.WriteAttributeString("ID", ID)
			' These element names must match the Case labels in ReadFromXML, or that list is
			' silently dropped on load.
			WriteTestList(x, AtterbergLimits, "AtterbergLimitTests")
			WriteTestList(x, FieldVaneTests, "FieldVaneTests")
			WriteTestList(x, PocketPenetrometer, "PocketPenetrometerTests")
			WriteTestList(x, SieveTests, "SieveTests")
			WriteTestList(x, OCRprofiles, "OCRprofiles")
			WriteTestList(x, TriaxialTests, "TriaxialTests")
			WriteTestList(x, UU_Tests, "UU_Tests")
			WriteTestList(x, DirectShear, "DirectShear")
			WriteTestList(x, DensityTests, "DensityTests")
			MyInfo.WriteToXML(x, "Info")
			MOD_CrossSectionPlan.CrossSectionPlan.WriteListToXML(x, Sections, "CrossSections", "ALL")
			MOD_Triaxial.TriaxialStrengthEstimateSettings.WriteToXML(x, "ALL", ShearEstimateSettings)
			x.WriteEndElement() '=> GeoBaseProject
		End Sub

		Public Sub WriteTestList(ByRef x As XmlWriter, ByRef TL As List(Of MOD_GeotechTest.GeotechTest), ByRef TestDescribe As String)
			x.WriteStartElement(TestDescribe)
			x.WriteAttributeString("ID", TestDescribe)
			' Starts at -1 so the first test is written with ID 0; IDs are list positions, not
			' stored test numbers.
			Dim InID As Integer = -1
			For Each t As MOD_GeotechTest.GeotechTest In TL
				InID += 1
				t.WriteXML(x, InID)
			Next
			x.WriteEndElement()
		End Sub

		Public Sub ReadTestList(ByRef xl As Xml.XmlNodeList, ByRef TL As List(Of MOD_GeotechTest.GeotechTest))
			' Clearing first means a repeated list element in the file replaces the earlier one
			' instead of appending to it.
			TL.Clear()
			For Each xN As Xml.XmlNode In xl
				Dim name As String = xN.LocalName
				Select Case name
					' Child elements with any other name are ignored.
					Case "GeotechTest"
						Dim T As New MOD_GeotechTest.GeotechTest
						T.ReadFromXML((xN.ChildNodes))
						TL.Add(T)
				End Select
			Next
		End Sub

		''' <summary>
		''' Only the nine test lists are cleared; Sections, ShearEstimateSettings and
		''' ShearStrengthFit keep their contents.
		''' </summary>
		Public Sub EraseAllTests()
			AtterbergLimits.Clear()
			FieldVaneTests.Clear()
			PocketPenetrometer.Clear()
			SieveTests.Clear()
			OCRprofiles.Clear()
			TriaxialTests.Clear()
			UU_Tests.Clear()
			DirectShear.Clear()
			DensityTests.Clear()
		End Sub

		Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByVal DoRound As Boolean)
			ModifyUnitGeotestList(AtterbergLimits, u, DoRound)
			ModifyUnitGeotestList(FieldVaneTests, u, DoRound)
			ModifyUnitGeotestList(PocketPenetrometer, u, DoRound)
			ModifyUnitGeotestList(SieveTests, u, DoRound)
			ModifyUnitGeotestList(OCRprofiles, u, DoRound)
			ModifyUnitGeotestList(TriaxialTests, u, DoRound)
			ModifyUnitGeotestList(UU_Tests, u, DoRound)
			ModifyUnitGeotestList(DirectShear, u, DoRound)
			ModifyUnitGeotestList(DensityTests, u, DoRound)
		End Sub

		Public Sub ModifyUnitGeotestList(ByRef L As List(Of MOD_GeotechTest.GeotechTest), ByRef u As UnitConversion, ByVal DoRound As Boolean)
			For Each T As MOD_GeotechTest.GeotechTest In L
				T.ModifyUnits(u, DoRound)
			Next
		End Sub
		''' <summary>
		''' Attempts to return tests at an input boring number and depth
		''' </summary>
		''' <param name="BoringIndex"></param>
		''' <param name="depth1">The depth of the top of material that will be trimmed</param>
		''' <param name="depth2">The depth of the bottom of material being trimmed</param>
		''' <param name="ListInputToInclude">A list of value types; when not empty, only tests having a value of one of these types are included</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function ReturnTestListAtBoringAndDepth(ByRef BoringIndex As Integer, ByRef depth1 As Double, ByRef depth2 As Double, ByRef ListInputToInclude As List(Of Integer)) As List(Of MOD_GeotechTest.GeotechTest)
			Dim ReturnList As New List(Of MOD_GeotechTest.GeotechTest)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, AtterbergLimits)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, FieldVaneTests)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, PocketPenetrometer)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, TriaxialTests)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, UU_Tests)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, DirectShear)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, SieveTests)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, OCRprofiles)
			AddMatchingTestList(depth1, depth2, ReturnList, BoringIndex, ListInputToInclude, DensityTests)
			Return ReturnList
		End Function
		''' <summary>
		''' Helper function that adds all of the applicable tests to the input
		''' </summary>
		''' <param name="depth1"></param>
		''' <param name="depth2"></param>
		''' <param name="v">The list to be output</param>
		''' <param name="BoringIndex">The index of the boring of interest</param>
		''' <param name="ListInputToInclude">A list of value types; when not empty, a test is added only if it has a value of one of these types</param>
		''' <param name="gt">The list to subsample</param>
		''' <remarks></remarks>
		Public Sub AddMatchingTestList(ByRef depth1 As Double, ByRef depth2 As Double, ByRef v As List(Of MOD_GeotechTest.GeotechTest), ByRef BoringIndex As Integer, ByRef ListInputToInclude As List(Of Integer), ByRef gt As List(Of MOD_GeotechTest.GeotechTest))
			For Each g As MOD_GeotechTest.GeotechTest In gt
				' The boring must match exactly; tests without a boring (index 0 or less) only
				' match a request for that same index.
				If g.BoringIndex = BoringIndex Then
					' Inclusive range, in either order: depth1 = 10 and depth2 = 5 match tests
					' from 5 to 10, both ends included.
					If g.Position.Depth <= Math.Max(depth1, depth2) And g.Position.Depth >= Math.Min(depth1, depth2) Then
						' An empty filter list means every test at this boring and depth range is
						' returned.
						If ListInputToInclude.Count = 0 Then
							v.Add(g)
						Else
							For Each i As Integer In ListInputToInclude
								Dim d As Double = g.GetValByType(i)
								' A value of zero or more counts as present; Exit For keeps a test
								' from being added once for each matching type.
								If d >= 0 Then
									v.Add(g)
									Exit For
								End If
							Next
						End If
					End If
				End If
			Next
		End Sub

	End Class
End Module
End Namespace
