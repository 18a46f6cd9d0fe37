' Gathers the localization entries for one form, keyed by control name, along with a form title.
' Each AddControl call builds a new FormLabelsLocalization from its arguments and stores it under
' the control name. GetFormLabelsLocalizationByName later returns that entry by name. The form
' name is stored by the constructor, and no member here reads it again.
Namespace DEEPEX2014
Public Class FormLabelsLocalizationSet
    Private _formName As String
    Private _formTitle As String
    ''' <summary>
    ''' Uses the default string comparer, so keys are case-sensitive. A Nothing control name makes
    ''' ContainsKey throw.
    ''' </summary>
    Dim _formLabelsSet As Dictionary(Of String, FormLabelsLocalization)
    Public Sub New(ByVal formName As String)
        _formName = formName
        _formLabelsSet = New Dictionary(Of String, FormLabelsLocalization)
    End Sub

    Public Sub AddControl(ByVal controlName As String, ByVal controlType As String, ByVal controlText As String, ByVal controlDescription As String, ByVal controlTag As String)
        Dim labelsLocalization = New FormLabelsLocalization
        labelsLocalization.ControlName = controlName
        labelsLocalization.ControlType = controlType
        labelsLocalization.ControlText = controlText
        labelsLocalization.ControlDescription = controlDescription
        labelsLocalization.ControlTag = controlTag

        ' A repeated name replaces the whole entry, so the last call wins. For example, adding
        ' "btnOk" with tips and then again through this overload leaves its tips empty.
        If _formLabelsSet.ContainsKey(controlName) Then
            _formLabelsSet(controlName) = labelsLocalization
        Else
            _formLabelsSet.Add(controlName, labelsLocalization)
        End If
    End Sub

    ''' <summary>
    ''' Same as the overload above, and also stores the screen-tip caption and description.
    ''' </summary>
    Public Sub AddControl(ByVal controlName As String, ByVal controlType As String, ByVal controlText As String,
                          ByVal controlDescription As String, ByVal controlTag As String, ByVal screenTipCaption As String,
                          ByVal screenTipDescription As String)
        Dim labelsLocalization = New FormLabelsLocalization
        labelsLocalization.ControlName = controlName
        labelsLocalization.ControlType = controlType
        labelsLocalization.ControlText = controlText
        labelsLocalization.ControlDescription = controlDescription
        labelsLocalization.ControlTag = controlTag
        labelsLocalization.ControlTipCaption = screenTipCaption
        labelsLocalization.ControlTipDescription = screenTipDescription

        If _formLabelsSet.ContainsKey(controlName) Then
            _formLabelsSet(controlName) = labelsLocalization
        Else
            _formLabelsSet.Add(controlName, labelsLocalization)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown name instead of throwing, so callers must check the result
    ''' before use.
    ''' </summary>
    Public Function GetFormLabelsLocalizationByName(ByVal controlName As String) As FormLabelsLocalization
        If _formLabelsSet.ContainsKey(controlName) Then
            Return _formLabelsSet(controlName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The constructor does not set the title, so it reads Nothing until assigned, unlike the
    ''' empty-string defaults in FormLabelsLocalization.
    ''' </summary>
    Public Property FormTitle As String
        Get
            Return _formTitle
        End Get
        Set(value As String)
            _formTitle = value
        End Set
    End Property
End Class
End Namespace
