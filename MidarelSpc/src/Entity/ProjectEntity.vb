Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' Contents of the SPC project file: the saved patterns.
    ''' </summary>
    <XmlRoot("Project")> _
    Public Class ProjectEntity
        Private _patterns As PatternCollection

        ''' <summary>
        ''' Each pattern is written as a Pattern element inside Patterns.
        ''' </summary>
        <XmlArrayItem("Pattern", GetType(PatternEntity))> _
        Public Property Patterns() As PatternCollection
            Get
                Return _patterns
            End Get
            Set(ByVal value As PatternCollection)
                _patterns = value
            End Set
        End Property

        Public Sub New()
            ' Created here so that a new project, or a file without a Patterns element, still has
            ' a list for ProjectManager.Read to call ConversionOperation on.
            _patterns = New PatternCollection
        End Sub
    End Class
End Namespace
