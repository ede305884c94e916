' Base for generators that turn a drawing unit into display strings. The constructor fixes the
' view, output and specify options, the unit and the draw item, and subclasses read them through
' protected properties. Subclasses implement Generate for a mode, and GenerateString joins the
' results into one text. The mark helpers map the view option's unit settings to symbols via
' PhysicalUnitStrings and return an empty string when no view option was given, so subclasses can
' append them unconditionally.
Imports System.Text
Imports Midarel.Entity

Namespace Graphics.Strings
	''' <summary>
	''' 文字列生成
	''' </summary>
	''' <remarks></remarks>
	Public MustInherit Class AbstractStringsGenerator

		''' <summary>
		'''表示オプション 
		''' </summary>
		''' <remarks></remarks>
		Private _viewOption As ViewOptionEntity

		''' <summary>
		''' 出力オプション 
		''' </summary>
		''' <remarks></remarks>
		Private _outputOption As OutputOptionEntity

		''' <summary>
		''' 指定オプション 
		''' </summary>
		''' <remarks></remarks>
		Private _specifyOption As SpecifyOptionEntity

		''' <summary>
		''' 構成ユニット
		''' </summary>
		''' <remarks></remarks>
		Private _unit As Midarel.St.Entity.IUnit
		''' <summary>
		''' 生成する文字列の元になる図面ユニット
		''' </summary>
		Private _drawItem As DrawItemEntity

#Region "メソッド"

		''' <summary>
		''' 文字列を生成します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public MustOverride Function Generate(ByVal mode As String) As IEnumerable(Of StringAppearance)

		''' <summary>
		''' 表示オプション
		''' </summary>
		Protected ReadOnly Property ViewOption As ViewOptionEntity
			Get
				Return _viewOption
			End Get
		End Property

		''' <summary>
		''' 出力オプション
		''' </summary>
		Protected ReadOnly Property OutputOption As OutputOptionEntity
			Get
				Return _outputOption
			End Get
		End Property

		''' <summary>
		''' 指定オプション
		''' </summary>
		Protected ReadOnly Property SpecityOption As SpecifyOptionEntity
			Get
				Return _specifyOption
			End Get
		End Property

		''' <summary>
		''' 構成ユニット
		''' </summary>
		Protected ReadOnly Property Unit As Midarel.St.Entity.IUnit
			Get
				Return _unit
			End Get
		End Property

		''' <summary>
		''' 生成する図面ユニット
		''' </summary>
		Protected ReadOnly Property DrawItem As DrawItemEntity
			Get
				Return Me._drawItem
			End Get
		End Property

#End Region

#Region "コンストラクタ"
		''' <summary>
		''' オプションを指定してオブジェクトを作成します。
		''' </summary>
		''' <param name="viewOption">表示オプション</param>
		''' <param name="outputOption">出力オプション</param>
		''' <param name="specifyOption">確認事項オプション</param>
		''' <param name="unit">構成ユニット</param>
		''' <remarks></remarks>
		Public Sub New(ByVal viewOption As ViewOptionEntity, ByVal outputOption As OutputOptionEntity, ByVal specifyOption As SpecifyOptionEntity, ByVal unit As Midarel.St.Entity.IUnit, ByVal drawUnit As DrawItemEntity)
			' References are stored as passed and never reassigned, so each property returns the
			' same objects for the generator's lifetime; none of them is checked for Nothing here.
			Me._viewOption = viewOption
			Me._outputOption = outputOption
			Me._specifyOption = specifyOption
			Me._unit = unit
			Me._drawItem = drawUnit
		End Sub

#End Region

#Region "文字列生成処理"

		''' <summary>
		''' 文字列を生成します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GenerateString(ByVal mode As String) As String
			Dim sb As New StringBuilder()
			' Generate runs afresh on every GenerateString call, and only the Text of each
			' StringAppearance is kept, so ForeColor is dropped.
			For Each str As StringAppearance In Generate(mode)
				' AppendLine ends every entry with a line break, so entries "A" and "B" give "A",
				' newline, "B", newline, and an empty sequence gives an empty string.
				sb.AppendLine(str.Text)
			Next
			Return sb.ToString()
		End Function

#Region "PhysicalUnitStrings"

		''' <summary>
		''' 配管の表示文字列を取得します。
		''' </summary>
		''' <param name="millimeter"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetPipeDisplayString(ByVal millimeter As Double) As String
			' Formatting is delegated to the NotationManager singleton, which receives the length
			' in millimetres together with the diameter unit chosen in the view option.
			Return Midarel.St.Manager.NotationManager.Instance().GetPipeDisplayString(millimeter, _viewOption.DiameterUnit)
		End Function

		''' <summary>
		''' 温度単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetTemperatureMark() As String
			' A missing view option yields an empty mark instead of an exception, and the other
			' mark helpers below follow the same rule.
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.TemperatureUnit)
			End If
		End Function
		''' <summary>
		''' 直径単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetDiameterMark() As String
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Select Case Me._viewOption.DiameterUnit
					' Inch is the one diameter unit that gets no mark here. GetDiameterSuffix
					' supplies a trailing double quote instead, so 2 inches reads as 2", while
					' other units take their mark from PhysicalUnitStrings.
					Case DiameterUnits.Inch
						Return String.Empty
					Case Else
						Return PhysicalUnitStrings.GetMark(_viewOption.DiameterUnit)
				End Select
			End If
		End Function

		''' <summary>
		''' Counterpart of GetDiameterMark: it returns a double quote only for inch and an empty
		''' string for every other unit, so at most one of mark and suffix is non-empty.
		''' </summary>
		Protected Function GetDiameterSuffix() As String
			Select Case Me._viewOption.DiameterUnit
				Case DiameterUnits.Inch
					' The doubled quote inside the literal is the VB escape, so the returned
					' string is a single " character.
					Return """"
				Case Else
					Return String.Empty
			End Select
		End Function
		''' <summary>
		''' 比重単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetGravityMark() As String
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.GravityUnit)
			End If
		End Function
		''' <summary>
		''' 容量単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetCapacityMark() As String
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.CapacityUnit)
			End If
		End Function
		''' <summary>
		''' 熱量単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetCaloricMark() As String
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.CaloricUnit)
			End If
		End Function
		''' <summary>
		''' 長さ単位の文字列を取得します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function GetLengthMark() As String
			If _viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.LengthUnit)
			End If
		End Function
		''' <summary>
		''' 電力単位の文字列を取得します
		''' </summary>
		''' <returns></returns>
		Protected Function GetPowerMark() As String
			If Me._viewOption Is Nothing Then
				Return String.Empty
			Else
				Return PhysicalUnitStrings.GetMark(_viewOption.PowerUnit)
			End If
		End Function
#End Region

		Protected Function CanOutputDischargePipe() As Boolean
			' Whether a discharge pipe can be output depends entirely on the unit passed to the
			' constructor.
			Return Me.Unit.HasDischargePipe()
		End Function

#End Region

	End Class
End Namespace
