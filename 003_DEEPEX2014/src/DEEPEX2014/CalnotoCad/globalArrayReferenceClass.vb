' Gathers a model's element arrays and lists into one object so they can be passed around
' together. deepXprojectClass then wraps each design section together with that holder. Most
' fields keep the caller's own array or list, so element changes made through either side are seen
' by both. rBorings is instead filled by AddRange into its own list, which holds the same items as
' the caller's list but is separate from it.
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014.CalnotoCad

Class globalArrayReferenceClass
  '----------------------------- structural elements -------------------------------------
  Friend rTiebacks() As Tieback
  Friend rStruts() As Strut
  Friend rSlabs() As ConcreteSection
  ''' <summary>
  ''' This one-element array is replaced by whatever the constructor receives.
  ''' </summary>
  Friend rSprings() As Spring = New Spring(0) {}
  Friend rDesignSections() As DesignSection
  Friend rWaleSections As New List(Of WaleSection)
  Friend rWallSections() As Wall
  Friend rTimberLaggingSections() As TimberLagging
  Friend rConcreteLaggingSections() As ConcreteLagging

  ''' <summary>
  ''' This list is created here so the constructor's AddRange has a target; AddRange fails if
  ''' ref_Borings is Nothing.
  ''' </summary>
  Friend rBorings As New List(Of Boring)
  Friend rSoils As New List(Of Soil)
  Friend rHydraulicStruts As List(Of HydraulicStrut)


  Friend rDrawResultSettings() As DataSeriesSettings
  Friend rHydraulicWaleSections As List(Of HydraulicWale)
  Friend rDrState As classDrawingUI

  Friend rParentDirectory As String

  Friend rTimberStruts As List(Of TimberSection)

  ''' <summary>
  ''' ByRef matters only during the call. The fields keep the objects passed in, and later
  ''' reassigning the caller's variables does not change them.
  ''' </summary>
  Public Sub New(ByRef ref_DrawingUI As classDrawingUI,
                 ByRef ref_DesignSection() As DesignSection,
                 ByRef ref_Tiebacks() As Tieback, ByRef ref_Struts() As Strut,
                 ByRef ref_Slabs() As ConcreteSection, ByRef ref_Springs() As Spring,
                 ByRef ref_WaleSections As List(Of WaleSection), ByRef ref_WallSections() As Wall,
                 ByRef ref_TimberLaggingSections() As TimberLagging, ByRef ref_ConcreteLaggingSections() As ConcreteLagging,
                 ByRef ref_Borings As List(Of Boring), ByRef ref_Soils As List(Of Soil),
                 ByRef ref_HydraulicStruts As List(Of HydraulicStrut),
                 ByRef ref_DrawResultSettings() As DataSeriesSettings, ByRef ref_ParentDirectory As String, ByRef ref_TimberStruts As List(Of TimberSection))

    rDrState = ref_DrawingUI

    rDesignSections = ref_DesignSection
    rTiebacks = ref_Tiebacks

    rStruts = ref_Struts
    rSlabs = ref_Slabs
    rSprings = ref_Springs
    rWaleSections = ref_WaleSections
    rWallSections = ref_WallSections

    rTimberLaggingSections = ref_TimberLaggingSections
    rConcreteLaggingSections = ref_ConcreteLaggingSections

    rBorings.AddRange(ref_Borings)
    rSoils = ref_Soils

    rHydraulicStruts = ref_HydraulicStruts

    rDrawResultSettings = ref_DrawResultSettings

    rParentDirectory = ref_ParentDirectory
    rTimberStruts = ref_TimberStruts
  End Sub

End Class


Class deepXprojectClass

  Friend refs As globalArrayReferenceClass
  ''' <summary>
  ''' Holds one wrapper per design section, in array order, and is filled by the constructor.
  ''' </summary>
  Friend designSections As New List(Of encapDesignSection)

  Sub New(ByRef paramArrays As globalArrayReferenceClass)
    refs = paramArrays
    initSectionList(paramArrays.rDesignSections)
  End Sub
  ''' <summary>
  ''' Appends to the list, so a second call adds duplicate wrappers. ind advances with the loop, so
  ''' sectionArray(ind) is the same element as p. Passing Nothing as the array throws at the For
  ''' Each.
  ''' </summary>
  Friend Sub initSectionList(ByRef sectionArray() As DesignSection)
    Dim ind As Integer  = 0
    For Each p As DesignSection  In sectionArray
      designSections.Add(New encapDesignSection(sectionArray(ind), refs))
      ind += 1
    Next
  End Sub

End Class

End Namespace
