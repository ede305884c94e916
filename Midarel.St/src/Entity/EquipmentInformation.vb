' Holds equipment settings for each frequency and customer, finds the right entry, and tests which
' unit types may show the high-efficiency, single-phase and Thailand-model options.
' EquipmentInformationCollection.GetInformation looks for an exact frequency and customer match
' and falls back to a wildcard customer entry. The VisibleOf methods of the returned entry then
' test a unit type against that entry's bit masks. HotWaterOperationState is a small immutable
' pair of flags compared by value. IndoorCoefficientCollection returns the first coefficient entry
' that matches a model type and capacity rank.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Xml.Serialization
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Entity 
	''' <summary>
	''' 設備機器情報として表す値を格納できるエンティティを提供します。
	''' </summary>
	Public Class EquipmentInformation
		Implements IComparable, _
				   IComparable(Of EquipmentInformation), _
				   IEquatable(Of EquipmentInformation)

		''' <summary>
		''' 周波数を取得または設定します。
		''' </summary>
		Public Property Frequency As Double? = Nothing

		''' <summary>
		''' Starts as an empty string, and the setter rejects Nothing, so Customer is never Nothing.
		''' CompareTo, Equals and GetHashCode rely on this when they call members on it without a
		''' null check.
		''' </summary>
		Private _customer As String = String.Empty
		''' <summary>
		''' 顧客名を取得または設定します。
		''' </summary>
		''' <exception cref="ArgumentNullException"><paramref name="Customer"/> に null を設定した場合にスローされます。</exception>
		Public Property Customer As String
			Get
				Return Me._customer
			End Get
			Set(value As String)
				If value Is Nothing Then
					Throw New ArgumentNullException("Customer は null を設定できません。")
				End If
				Me._customer = value
			End Set
		End Property

		''' <summary>
		''' 高効率を使用するかどうかを示す値を取得または設定します。
		''' </summary>
		Public Property UseHighEfficiency As Boolean = True

		''' <summary>
		''' 高効率チェックボックスの初期状態を示す値を取得または設定します。
		''' </summary>
		Public Property DefaultHighEfficiency As Boolean

		''' <summary>
		''' 高効率が適用される機種の機器種別を取得または設定します。
		''' </summary>
		Public Property HighEfficiencyUnitType As UnitTypes = Nothing

		''' <summary>
		''' 高効率を適用した場合に表示するメッセージの識別子を取得または設定します。
		''' </summary>
		Public Property HighEfficiencyMessageID As Int32

		''' <summary>
		''' 単相選択を使用するかどうかを示す値を取得または設定します。
		''' </summary>
		Public Property UseSinglePhaseSelection As Boolean = True

		''' <summary>
		''' 単相選択が適用される機種の機器種別を取得または設定します。
		''' </summary>
		Public Property SinglePhaseSelectionUnitType As UnitTypes = Nothing

		''' <summary>
		''' タイ向けモデルの使用可否を取得または設定します。
		''' </summary>
		Public Property UseThailandModel As Boolean = True

		''' <summary>
		''' タイ向けモデルがを適用される機種の機器種別を取得または設定します。
		''' </summary>
		Public Property ThailandModelUnitType As UnitTypes = Nothing

		''' <summary>
		''' Created once with the instance and exposed read-only. XmlSerializer fills a read-only
		''' collection property by adding items to this existing instance, and each item is written
		''' as a Group element.
		''' </summary>
		Private _fileGroups As New SpecificationFileGroupCollection()
		''' <summary>
		''' 伝送ファイルのグループ情報を取得します。
		''' </summary>
		<XmlArrayItem("Group", GetType(SpecificationFileGroup))>
		Public ReadOnly Property FileGroups As SpecificationFileGroupCollection
			Get
				Return Me._fileGroups
			End Get
		End Property

		''' <summary>
		''' 高効率を使用可能かどうかを判別します。
		''' </summary>
		''' <param name="unitType">高効率の状態を確認する機種。</param>
		''' <returns>有効の場合は True、無効の場合は False を返します。</returns>
		Public Function VisibleOfHighEfficiency(ByVal unitType As UnitTypes) As Boolean

			' True only when the option is enabled and every bit of unitType is present in the
			' mask. For example, with a mask of 6 (bits 2 and 4), a unitType of 2 gives 6 And 2 =
			' 2 and passes. A unitType of 3 gives 6 And 3 = 2, which is not 3, so it fails. A
			' unitType of zero passes whenever the option is enabled.
			Return Me.UseHighEfficiency AndAlso _
				   (Me.HighEfficiencyUnitType And unitType) = unitType

		End Function

		''' <summary>
		''' 単相選択を使用可能かどうかを判別します。
		''' </summary>
		''' <param name="unitType">単相選択の状態を確認する機種。</param>
		''' <returns>有効の場合は True、無効の場合は False を返します。</returns>
		Public Function VisibleOfSinglePhaseSelection(ByVal unitType As UnitTypes) As Boolean

			' Same all-bits mask test as VisibleOfHighEfficiency, applied to the single-phase flag
			' and mask.
			Return Me.UseSinglePhaseSelection AndAlso _
				   (Me.SinglePhaseSelectionUnitType And unitType) = unitType

		End Function

		''' <summary>
		''' タイ向けモデルを使用可能かどうかを判別します。
		''' </summary>
		''' <param name="unitType">軸流のタイ向けモデルの状態を確認する機種。</param>
		''' <returns>有効の場合は True、無効の場合は False を返します。</returns>
		Public Function VisibleOfThailandModel(ByVal unitType As UnitTypes) As Boolean

			' Same all-bits mask test, applied to the Thailand-model flag and mask.
			Return Me.UseThailandModel AndAlso _
				   (Me.ThailandModelUnitType And unitType) = unitType

		End Function

		''' <summary>
		''' 他のインスタンスとの比較を行います。
		''' </summary>
		''' <param name="obj">比較の対象とするオブジェクト。</param>
		''' <returns>等しい値であれば 0 を。異なる場合は欠損値であったり無効な比較であった場合は非 0 の値を返します。</returns>
		''' <exception cref="ArgumentNullException"><paramref name="obj"/> が <see cref="EquipmentInformation"/> でない場合にスローされます。</exception>
		Public Function CompareTo(obj As Object) As Int32 Implements System.IComparable.CompareTo

			' TryCast turns both Nothing and an argument of another type into Nothing, so the
			' typed overload throws ArgumentNullException in both cases.
			Return Me.CompareTo(TryCast(obj, EquipmentInformation))

		End Function

		Public Function CompareTo(other As EquipmentInformation) As Int32 Implements System.IComparable(Of EquipmentInformation).CompareTo

			If other Is Nothing Then
				Throw New ArgumentNullException("other")
			End If
			' Orders by frequency first, then by customer name. Frequency only decides when both
			' sides have a value; if either is Nothing the result stays 0 and the customer name
			' decides. So 50 versus 60 gives a negative result whatever the customers, while
			' Nothing versus 60 is ordered by customer alone.
			Dim result As Int32 = 0
			If Me.Frequency IsNot Nothing AndAlso
				other.Frequency IsNot Nothing Then
				result = Me.Frequency.Value.CompareTo(other.Frequency.Value)
			End If

			If result = 0 Then
				' String.CompareTo is culture-sensitive, so the order of customer names follows
				' the current culture.
				result = Me.Customer.CompareTo(other.Customer)
			End If
			Return result

		End Function

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			' TryCast turns an argument that is not an EquipmentInformation into Nothing, and the
			' typed overload returns False for it.
			Return Me.Equals(TryCast(obj, EquipmentInformation))
		End Function

		Public Overloads Function Equals(ByVal other As EquipmentInformation) As Boolean Implements System.IEquatable(Of EquipmentInformation).Equals
			If other Is Nothing Then
				Return False
			End If
			' Uses And rather than AndAlso, so every property comparison runs even after one
			' fails. Nullable Equals treats two Nothing frequencies as equal. FileGroups and the
			' two single-phase properties take no part in this comparison.
			Return Me.Frequency.Equals(other.Frequency) And _
				   Me.Customer.Equals(other.Customer) And _
				   Me.UseHighEfficiency.Equals(other.UseHighEfficiency) And _
				   Me.DefaultHighEfficiency.Equals(other.DefaultHighEfficiency) And _
				   Me.HighEfficiencyUnitType.Equals(other.HighEfficiencyUnitType) And _
				   Me.HighEfficiencyMessageID.Equals(other.HighEfficiencyMessageID) And _
				   Me.UseThailandModel.Equals(other.UseThailandModel) And _
				   Me.ThailandModelUnitType.Equals(other.ThailandModelUnitType)
		End Function

		Public Overrides Function GetHashCode() As Int32

			' XORs the hashes of the same eight properties that Equals compares, so equal
			' instances always produce the same hash. A Nothing Frequency contributes 0.
			Return Me.Frequency.GetHashCode() Xor _
				   Me.Customer.GetHashCode() Xor _
				   Me.UseHighEfficiency.GetHashCode() Xor _
				   Me.DefaultHighEfficiency.GetHashCode() Xor _
				   Me.HighEfficiencyUnitType.GetHashCode() Xor _
				   Me.HighEfficiencyMessageID.GetHashCode() Xor _
				   Me.UseThailandModel.GetHashCode() Xor _
				   Me.ThailandModelUnitType.GetHashCode()
		End Function

	End Class

	''' <summary>
	''' <see cref="EquipmentInformation"/> のコレクションを表します。
	''' </summary>
	<XmlInclude(GetType(EquipmentInformation))>
	Public Class EquipmentInformationCollection
		Inherits VALRIVIA.Framework.Collections.GenericCollection(Of EquipmentInformation)

		''' <summary>
		''' An entry whose Customer is exactly this one character serves as the fallback for any
		''' customer in GetInformation.
		''' </summary>
		Private Const AnyCustomerChar As Char = "*"c

		Public Sub New()
			MyBase.New()

		End Sub

		Public Sub New(ByVal capacity As Integer)
			MyBase.New(capacity)

		End Sub

		Public Sub New(ByVal collection As IEnumerable(Of EquipmentInformation))
			MyBase.New(collection)

		End Sub

		''' <summary>
		''' 周波数および顧客データに一致する値を取得します。
		''' </summary>
		''' <param name="frequency">電源周波数。</param>
		''' <param name="customer">顧客データ。</param>
		''' <returns>検索に一致した場合は <see cref="EquipmentInformation"/>、一致しなかった場合は Nothing を返します。</returns>
		Public Function GetInformation(ByVal frequency As Double, _
									   ByVal customer As String) As EquipmentInformation

			' Holds the last wildcard-customer entry seen. It is returned only when no entry
			' matches both frequency and customer.
			Dim anyCustomer As EquipmentInformation = Nothing
			For Each info As EquipmentInformation In Me
				' Comparing a Nullable Double with a Double yields Nothing when the entry has no
				' Frequency. The If treats Nothing as False, so entries without a frequency never
				' match exactly.
				Dim value As Boolean? = (info.Frequency = frequency)
				If value AndAlso _
				   info.Customer = customer Then
					' An exact match returns at once, even if a wildcard entry was seen earlier.
					Return info
				End If
				' The wildcard is recorded whatever its own Frequency, and a later wildcard
				' replaces an earlier one. Take entries (50, "*"), (60, "*") and (60, "A"). A
				' search for 60 and "A" returns the third entry. A search for 60 and "B", and even
				' one for 50 and "B", returns (60, "*").
				If info.Customer = AnyCustomerChar Then
					anyCustomer = info
				End If
			Next
			' Nothing when there is neither an exact match nor a wildcard entry.
			Return anyCustomer

		End Function

	End Class

	''' <summary>
	''' 暖房時給湯器の状態を表します。
	''' </summary>
	Public Structure HotWaterOperationState
		Implements IEquatable(Of HotWaterOperationState)

		''' <summary>
		''' 接続も同時稼働もしない状態を表します。
		''' </summary>
		Public Shared ReadOnly Empty As New HotWaterOperationState(False, False)

		''' <summary>
		''' 接続を示します。
		''' </summary>
		Public ReadOnly Connected As Boolean

		''' <summary>
		''' 同時稼働を示します。
		''' </summary>
		Public ReadOnly Simultaneity As Boolean

		''' <summary>
		''' インスタンスを初期化します。
		''' </summary>
		''' <param name="connected">接続を示す場合は True を返します。</param>
		''' <param name="simultaneity">同時稼働を示す場合は True を返します。</param>
		Public Sub New(ByVal connected As Boolean, _
					   ByVal simultaneity As Boolean)

			' Both fields are ReadOnly and set only here, so a value never changes after
			' construction. The default value of the structure has both flags False and therefore
			' equals Empty.
			Me.Connected = connected
			Me.Simultaneity = simultaneity

		End Sub

		''' <summary>
		''' 給湯器の接続が有効かどうかを示す値を取得します。
		''' </summary>
		Public ReadOnly Property Available As Boolean
			Get
				' Both flags must be set; a connected heater that does not run simultaneously is
				' not available.
				Return Me.Connected AndAlso
					   Me.Simultaneity
			End Get
		End Property

		''' <summary>
		''' 指定した値が当インスタンスと等しいかを確認します。
		''' </summary>
		''' <param name="obj">確認の対象とする値。</param>
		''' <returns>等しい場合は True、異なる場合は False を返します。</returns>
		Public Overrides Function Equals(ByVal obj As System.Object) As Boolean

			' Nothing and values of other types are never equal, so only a boxed
			' HotWaterOperationState reaches the typed comparison.
			If obj Is Nothing Then
				Return False

			ElseIf Not TypeOf obj Is HotWaterOperationState Then
				Return False

			End If

			Return Equals(DirectCast(obj, HotWaterOperationState))
		End Function

		''' <summary>
		''' 指定した値が当インスタンスと等しいかを確認します。
		''' </summary>
		''' <param name="other">確認の対象とする値。</param>
		''' <returns>等しい場合は True、異なる場合は False を返します。</returns>
		Public Overloads Function Equals(ByVal other As HotWaterOperationState) As Boolean Implements IEquatable(Of HotWaterOperationState).Equals

			Return Me.Connected = other.Connected AndAlso _
				   Me.Simultaneity = other.Simultaneity
		End Function

		''' <summary>
		''' ハッシュ値を取得します。
		''' </summary>
		''' <returns>ハッシュ値。</returns>
		Public Overrides Function GetHashCode() As Integer
			' Built from the same two flags that Equals compares, so equal values share a hash.
			Return Me.Connected.GetHashCode() Xor _
				   Me.Simultaneity.GetHashCode()
		End Function

	End Structure

	''' <summary>
	''' <see cref="IndoorCoefficientEntity"/> のコレクションを表します。
	''' </summary>
	Public Class IndoorCoefficientCollection
		Inherits List(Of IndoorCoefficientEntity)

		Public Sub New()
			MyBase.New()

		End Sub

		Public Sub New(ByVal capacity As Int32)
			MyBase.New(capacity)

		End Sub

		Public Sub New(ByVal collection As IEnumerable(Of IndoorCoefficientEntity))
			MyBase.New(collection)

		End Sub

		''' <summary>
		''' 指定した室内機種別を表す情報を取得します。
		''' </summary>
		''' <param name="modelType">室内機種別。</param>
		''' <param name="capacityRank">容量ランク。</param>
		''' <returns>該当する <see cref="IndoorCoefficientEntity"/> を返します。</returns>
		''' <exception cref="InvalidOperationException">該当する情報が存在しない場合にスローされます。</exception>
		Public Function GetIndoorCoefficient(ByVal modelType As ModelTypes, _
											 ByVal capacityRank As String) As IndoorCoefficientEntity

			' Returns the first entry in list order whose IsMatch accepts the model type and
			' capacity rank. Enumerable.First throws InvalidOperationException when no entry
			' matches, including when the collection is empty.
			Return Me.First(Function(x) x.IsMatch(modelType, capacityRank))

		End Function

	End Class

End Namespace
