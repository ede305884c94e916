' Holds capacity correction data as a tree that XmlSerializer maps to and from XML;
' CoefficientManager deserializes one instance from the file named by the Capacity app setting and
' reads its coefficient and defrost lists. Every field is created with New at construction, so a
' fresh or partly filled instance gives empty collections and blank entities instead of Nothing
' until a setter replaces one. The coefficient, defrost and cooling pipe lists have getters only,
' so the serializer adds to the existing collections in place; the other members are swapped whole
' through their setters.
Imports VALRIVIA.Framework
Imports System.Xml.Serialization

Namespace Entity
	Public Class CapacityEntity
		Inherits AbstractEntity

#Region " Fields "
		''' <summary>
		''' The serializer needs these instances to exist before it reads, because it can only add
		''' to a get-only collection, never assign one.
		''' </summary>
		Private _coefficients As New CoefficientCollection
		Private _defrosts As New DefrostCollection
		Private _indoorCoolingProximate As New ProximateEntity
		Private _indoorHeatingProximate As New ProximateEntity
		Private _outdoorCoolingProximate As New ProximateEntity
		Private _outdoorCoolingGreaterProximate As New ProximateEntity
		Private _outdoorHeatingProximate As New ProximateEntity
		Private _coolingCapacityEquation As New EquationEntity
		Private _heatingCapacityEquation As New EquationEntity
		Private _coolingDistributionEquation As New EquationEntity
		Private _coolingPipeEquations As New PipeEquationCollection
		Private _heatingDistributionProximate As New ProximateEntity
		Private _heatingPipeEquation As New EquationEntity
#End Region

#Region " Properties "

		''' <summary>
		''' Serialized as a Coefficient element holding Items children. The file's order matters:
		''' GetCoolingCoefficient keeps the last entry whose Dry and Wet limits are both met, so
		''' entries should run from low to high.
		''' </summary>
		<XmlArrayItem("Items", GetType(CoefficientEntity))> _
		<XmlArray("Coefficient")> _
		Public ReadOnly Property Coefficients() As CoefficientCollection
			Get
				Return _coefficients
			End Get
		End Property

		''' <summary>
		''' Read the same way by GetDefrostCorrection, where the last entry at or below the given
		''' temperature wins, so the file's order decides the result.
		''' </summary>
		<XmlArrayItem("Items", GetType(DefrostEntity))> _
		<XmlArray("Defrost")> _
		Public ReadOnly Property Defrosts() As DefrostCollection
			Get
				Return _defrosts
			End Get
		End Property


		Public Property IndoorCoolingProximate() As ProximateEntity
			Get
				Return _indoorCoolingProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_indoorCoolingProximate = value
			End Set
		End Property

		Public Property IndoorHeatingProximate() As ProximateEntity
			Get
				Return _indoorHeatingProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_indoorHeatingProximate = value
			End Set
		End Property

		Public Property OutdoorCoolingProximate() As ProximateEntity
			Get
				Return _outdoorCoolingProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_outdoorCoolingProximate = value
			End Set
		End Property

		Public Property OutdoorCoolingGreaterProximate() As ProximateEntity
			Get
				Return _outdoorCoolingGreaterProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_outdoorCoolingGreaterProximate = value
			End Set
		End Property

		Public Property OutdoorHeatingProximate() As ProximateEntity
			Get
				Return _outdoorHeatingProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_outdoorHeatingProximate = value
			End Set
		End Property

		Public Property CoolingCapacityEquation() As EquationEntity
			Get
				Return _coolingCapacityEquation
			End Get
			Set(ByVal value As EquationEntity)
				_coolingCapacityEquation = value
			End Set
		End Property

		Public Property HeatingCapacityEquation() As EquationEntity
			Get
				Return _heatingCapacityEquation
			End Get
			Set(ByVal value As EquationEntity)
				_heatingCapacityEquation = value
			End Set
		End Property

		Public Property CoolingDistributionEquation() As EquationEntity
			Get
				Return _coolingDistributionEquation
			End Get
			Set(ByVal value As EquationEntity)
				_coolingDistributionEquation = value
			End Set
		End Property

		''' <summary>
		''' Has an item name but no XmlArray attribute, so the outer element takes the property name
		''' and each child is written as Equation.
		''' </summary>
		<XmlArrayItem("Equation", GetType(PipeEquationEntity))> _
		Public ReadOnly Property CoolingPipeEquations() As PipeEquationCollection
			Get
				Return _coolingPipeEquations
			End Get
		End Property

		Public Property HeatingDistributionProximate() As ProximateEntity
			Get
				Return _heatingDistributionProximate
			End Get
			Set(ByVal value As ProximateEntity)
				_heatingDistributionProximate = value
			End Set
		End Property

		Public Property HeatingPipeEquation() As EquationEntity
			Get
				Return _heatingPipeEquation
			End Get
			Set(ByVal value As EquationEntity)
				_heatingPipeEquation = value
			End Set
		End Property

#End Region

	End Class

End Namespace
