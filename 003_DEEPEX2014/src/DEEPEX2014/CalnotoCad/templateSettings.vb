Imports System.Xml.Serialization

Namespace DEEPEX2014.CalnotoCad
Public Class templateSettings

    ''' <summary>
    ''' template attached to the left side of a layout
    ''' </summary>
    Public Const TEMPLATE_TYPE_ONLEFTSIDE As Integer = 0
    ''' <summary>
    ''' template attached to the right side of a lauout
    ''' </summary>
    Public Const TEMPLATE_TYPE_ONRIGHTSIDE As Integer = 1
    ''' <summary>
    ''' template attached to the whole layout as background
    ''' </summary>
    Public Const TEMPLATE_TYPE_FULL As Integer = 2

    Public Property name As String
    Public Property assosiatedFilename As String

    Public Property layoutUsed As String = "Model"
    Public Property createdWithVersion As Integer
    Public Property isModelSpaceTemplate As Boolean = True

    ''' <summary>
    ''' 0 inches, 1 feet, 2 m, 3 cm, 4 mm
    ''' </summary>
    Public Property creationUnits As Integer

    ''' <summary>creationUnits of a metric template (sizes in mm), as classProject reads it</summary>
    Public Const VALUE_UNITS_METRIC As Integer = 0
    ''' <summary>creationUnits of an imperial template (sizes in inches)</summary>
    Public Const VALUE_UNITS_IMPERIAL As Integer = 1


    ''' <summary>
    ''' type of template placement TEMPLATE_TYPE_ONLEFTSIDE=0, TEMPLATE_TYPE_ONRIGHTSIDE=1, TEMPLATE_TYPE_FULL=2
    ''' </summary>
    Public Property type As Integer = TEMPLATE_TYPE_FULL

    Public Property viewportLeft As Double
    Public Property viewportBottom As Double
    Public Property viewportWidth As Double
    Public Property viewportHeight As Double
    Public Property nominalScale As Double
    Public Property paperToRealRatio As Double = 1.0#
    Public Property paperWidth As Double = 40.0#
    Public Property paperHeight As Double = 30.0#
    Public Property paperMarginX As Double = 0.5
    Public Property paperMarginY As Double = 0.5

#Region "Label"
    Public Property labelScaleUse As Boolean = False
    Public Property labelScalePosX As Double
    Public Property labelScalePosY As Double
    Public Property labelScaleFontSize As Double = 0.3
    Public Property labelPageCounterUse As Boolean = False
    Public Property labelPageCounterPosX As Double
    Public Property labelPageCounterPosY As Double
    Public Property labelPageCounterFontSize As Double = 0.3

#End Region

    ''' <summary>
    ''' Info string with importand information of this template
    ''' </summary>
    Friend Function getInfoText() As String
        Dim txt As String = " Name: " & name & vbNewLine
        txt &= " Filename: " & assosiatedFilename & vbNewLine


        Return txt
    End Function

    ''' <summary>
    ''' Gives a clone of this setting
    ''' </summary>
    Friend Function clone() As templateSettings
        ' MemberwiseClone copies every property. All of them are strings or value types, so the
        ' clone shares nothing mutable with this instance.
        Dim res As templateSettings = MemberwiseClone()
        Return res
    End Function

    Friend Function exportXML(ByVal filename As String) As Boolean
        Try
            ' Only one backup is kept: an older .bak is deleted before the current file is moved
            ' there.
            If IO.File.Exists(filename) Then
                If IO.File.Exists(filename & ".bak") Then IO.File.Delete(filename & ".bak")
                IO.File.Move(filename, filename & ".bak")
            End If


            ' Uses the runtime type, so a derived class also writes its own public properties. The
            ' constants are not written.
            Dim xmlTemplateSettings As New XmlSerializer(Me.GetType())
            Using serialOutputStream As New IO.StreamWriter(filename)
            ' If this throws, the previous content survives only in the .bak file.
            xmlTemplateSettings.Serialize(serialOutputStream, Me)
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, including in the backup steps, is reported only as False.
            Return False
        End Try
    End Function


    Friend Function importFromXML(ByVal filename As String) As templateSettings
        Try
            ' Returns a new instance and leaves this one unchanged. Properties missing from the
            ' XML keep their declared defaults.
            Dim xmlSerial As New XmlSerializer(Me.GetType())

            Using serialInputStream As New IO.StreamReader(filename)
            Dim res As templateSettings = xmlSerial.Deserialize(serialInputStream)

            ' imported, close the inputstream
            serialInputStream.Close()
            Return res
            End Using
        Catch ex As Exception
            ' A missing file or unreadable XML gives Nothing, so callers must check the result.
            Return Nothing

        End Try

    End Function

End Class
End Namespace
