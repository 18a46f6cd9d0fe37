' Runs a one-at-a-time sensitivity study on one design section. For each chosen soil variable it
' copies the section, sets the variable to its minimum and then its maximum, analyzes each copy,
' and restores the initial value. The parallel lists VariableComponents, Variables, VarInit,
' VarMax and VarMin must be filled index-for-index before runSensitivity is called. Components are
' strings of the form "Soil " plus a soil name taken from the boring's layers. adjustVariable and
' stringToVariable map a variable name onto a property of the matching soil in Project3D.Soils.
Imports System.IO
Imports System.Windows.Forms
Imports DEEPEX2014
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Convert
Imports Newtonsoft.Json.Linq
Imports GeometryLibNet
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.FORM_Options
Imports System.ComponentModel
Imports DEEPEX2014.ModMain
Imports System.ComponentModel.Design
Imports System.Text.Encodings.Web
Imports System.Text.Json
Imports System.Reflection.Emit


Namespace DEEPEX2014
''' <summary>
''' Holds a list of wall results; clear empties it in place rather than replacing the list.
''' </summary>
Class SensitivityResults
    Public Wres As List(Of WallResults)
    Sub New()
        Wres = New List(Of WallResults)
    End Sub
    Public Sub clear()
        Wres.Clear()
    End Sub
End Class
Public Class SensitivityAnalysis
    Public DS As DesignSection
    Public dsindex As Integer
    Public boring As Boring
    Public SensitivityHasRun As Boolean = False
    Public selectedVariable As Integer = -1
    Private Ninc As Double = 1
    Public VariableComponents As New List(Of String)
    Public Variables As New List(Of String)
    Public VarInit As New List(Of Double)
    Public VarMax As New List(Of Double)
    Public VarMin As New List(Of Double)

    ''' <summary>
    ''' Entry i pairs two analyzed sections for variable i: index 0 computed with VarMin(i) and
    ''' index 1 with VarMax(i).
    ''' </summary>
    Public VarSensitivityResults As New List(Of List(Of DesignSection))


    Public Sub New(ByVal DS As DesignSection, ByVal dsindex As Integer)

        Me.DS = DS
        Me.dsindex = dsindex
        ' The boring is looked up once from DS.BoringIndex, so all later layer scans use this
        ' boring even if the section's index changes.
        boring = Project3D.Borings(DS.BoringIndex)

    End Sub
    ''' <summary>
    ''' Returns an Object holding a new instance on the same DS, with the name and value lists
    ''' copied entry by entry. Result sections are added by reference, and only for indices below
    ''' Variables.Count. SensitivityHasRun and selectedVariable keep their defaults.
    ''' </summary>
    Public Function Copy()
        Dim Cpy As New SensitivityAnalysis(DS, dsindex)
        For i = 0 To Variables.Count - 1
            Cpy.VariableComponents.Add(VariableComponents(i))
            Cpy.Variables.Add(Variables(i))
            Cpy.VarInit.Add(VarInit(i))
            Cpy.VarMax.Add(VarMax(i))
            Cpy.VarMin.Add(VarMin(i))
            If i < VarSensitivityResults.Count Then
                Cpy.VarSensitivityResults.Add(VarSensitivityResults(i))
            End If
        Next
        Return Cpy
    End Function
    ''' <summary>
    ''' Resets the study so the lists can be refilled and runSensitivity can append results starting
    ''' again at index 0.
    ''' </summary>
    Public Sub clear()
        Variables.Clear()
        VarInit.Clear()
        VariableComponents.Clear()
        VarMax.Clear()
        VarMin.Clear()
        VarSensitivityResults.Clear()
        SensitivityHasRun = False
        selectedVariable = -1


    End Sub
    Public Sub runSensitivity()
        ' Iterate through every variable and analyze a copy of the section at its min and at its max, then restore its initial value.
        For i = 0 To Variables.Count - 1
            ' Results are appended, so entry i lines up with variable i only when the list starts
            ' empty, as it does after clear.
            VarSensitivityResults.Add(New List(Of DesignSection))


            VarSensitivityResults(i).Add(New DesignSection)
            ' The section is copied before the soil value changes; the change itself is written to
            ' the project's soil table, not to the copy.
            DS.Copy_DesignSection(VarSensitivityResults(i)(0), True, True, True, True, True, True, True, True, True, True, False, False, True, Project3D)
            adjustVariable(VariableComponents(i), Variables(i), VarMin(i))
            AnalyzeDS(VarSensitivityResults(i)(0))


            VarSensitivityResults(i).Add(New DesignSection)
            DS.Copy_DesignSection(VarSensitivityResults(i)(1), True, True, True, True, True, True, True, True, True, True, False, False, True, Project3D)
            adjustVariable(VariableComponents(i), Variables(i), VarMax(i))
            AnalyzeDS(VarSensitivityResults(i)(1))
            ' Restores the baseline so that each variable is varied alone. After this step the
            ' soil holds VarInit(i), whatever value it had before the run.
            adjustVariable(VariableComponents(i), Variables(i), VarInit(i))
        Next


        ' With every variable back at its initial value, the original section is re-analyzed last
        ' to give the reference result.
        AnalyzeDS(DS)
        SensitivityHasRun = True

    End Sub
    ''' <summary>
    ''' Each call opens its own scratch file in the common folder. A calculator exception is shown
    ''' in a message box and swallowed, so the loop in runSensitivity goes on to the next case. The
    ''' file is closed in both outcomes, and the Nlat count it receives is discarded.
    ''' </summary>
    Public Sub AnalyzeDS(ByRef DSi As DesignSection)
        Dim Nlat As Integer

        Dim ScratchWriter As New ScratchWriter
        ScratchWriter.DestinationFile = ScratchWriter.CommonDestinationFolder

        ScratchWriter.StartFile()
        ScratchWriter.IgnoreWrite = True
        Dim tmpstring As String
        tmpstring = "Analysis started " & DateAndTime.Now.TimeOfDay.ToString & vbCrLf
        tmpstring = tmpstring & "For file " & ModMain.MyProjectFilename & vbCrLf
        If Not ScratchWriter Is Nothing Then
            ScratchWriter.WriteMSG(tmpstring)
            ScratchWriter.IgnoreWrite = True
        End If


        Try
            MOD_DeepCalculator.DeepCalculator.CalculateALLnew(Project3D, ScratchWriter, DSi, Nothing, Nothing, dsindex, Nothing, Nlat, Nothing, False, True, False)
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ":  Multithread error ds " & dsindex)
        End Try

        ScratchWriter.CloseFile()
    End Sub
    ''' <summary>
    ''' Layers are scanned from 1 to Nlayers. A soil used by several layers is matched once per
    ''' layer and gets the same value each time. An unmatched component or an unknown name changes
    ''' nothing.
    ''' </summary>
    Public Sub adjustVariable(ByVal Component As String, ByVal varName As String, ByVal value As Double)
        For i = 1 To boring.Nlayers()
            If Component = "Soil " & Project3D.Soils(boring.MyLayers(i).LayerIndx).Name Then

                Select Case varName
                    Case "FR"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).FR = value

                    Case "E"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).E = value

                    Case "Eoed"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).Eoed = value

                    Case "v"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).v = value

                    Case "c"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).c = value

                    Case "rEur"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).rEur = value

                    Case "Su"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).Su = value

                    Case "m"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).m = value

                    Case "Pref"
                        Project3D.Soils(boring.MyLayers(i).LayerIndx).Pref = value

                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the property of the first layer whose soil matches, for example "Soil X" with "c"
    ''' gives that soil's c. It returns 0 when nothing matches, which cannot be told apart from a
    ''' real zero value.
    ''' </summary>
    Public Function stringToVariable(ByVal Component As String, ByVal VarName As String)

        For i = 1 To boring.Nlayers()
            If Component = "Soil " & Project3D.Soils(boring.MyLayers(i).LayerIndx).Name Then
                Select Case VarName
                    Case "FR"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).FR

                    Case "E"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).E

                    Case "Eoed"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).Eoed

                    Case "v"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).v

                    Case "c"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).c

                    Case "rEur"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).rEur

                    Case "Su"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).Su

                    Case "m"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).m

                    Case "Pref"
                        Return Project3D.Soils(boring.MyLayers(i).LayerIndx).Pref


                End Select

            End If
        Next
        Return 0

    End Function
    ''' <summary>
    ''' Adds one entry per layer, so a soil used in two layers appears twice in the list.
    ''' </summary>
    Public Function ReturnComponents()
        Dim componentList As New List(Of String)
        For i = 1 To boring.Nlayers()
            componentList.Add("Soil " & Project3D.Soils(boring.MyLayers(i).LayerIndx).Name)
        Next
        Return componentList
    End Function
    Public Function ReturnVariablesofComponent(ByVal component As String)
        ' return the arry of strings of variables associated with that component

        For i = 1 To boring.Nlayers()
            If component = "Soil " & Project3D.Soils(boring.MyLayers(i).LayerIndx).Name Then
                ' Every soil component gets the same nine names, in the same order as the cases in
                ' adjustVariable and stringToVariable.
                Return {"FR", "E", "Eoed", "v", "c", "rEur", "Su", "m", "Pref"}
            End If
        Next
        ' An empty array signals that the component names no soil in this boring.
        Return {}
    End Function


End Class
End Namespace
