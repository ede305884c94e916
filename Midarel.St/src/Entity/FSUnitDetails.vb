' Wraps an FS unit's setting record, its project settings and the equipment catalogue behind the
' IUnit interface used by the piping map. Most properties read and write straight through to the
' setting object given to the constructor, so that object holds the unit's state; a few values are
' fixed for this unit kind. Lookups by CapacityNo in the equipment catalogue supply the model name
' and outline image. The checks that depend on neighbouring units (signal line, first-unit
' eligibility, branch main power) build or receive a MapRepository and walk the unit's children.
Imports System
Imports System.Drawing
Imports Midarel.St.Controller
Imports Midarel.St.Manager
Imports Midarel.St.Extensions
Imports Midarel

Namespace Entity
''' <summary>
''' FSユニットの機種詳細情報
''' </summary>
Public Class FSUnitDetails
    Inherits VALRIVIA.Framework.AbstractEntity
    Implements IUnit


#Region "Private/Protected Members"
    ''' <summary>ユニット情報</summary>
    Private _baseSetting As Midarel.Entity.FSUnitSetting

    ''' <summary>設定情報</summary>
    Private _settings As Midarel.Entity.Settings

    ''' <summary>機器情報</summary>
    Private _equipment As Midarel.Entity.EquipmentEntity

#End Region

#Region "Properties"
    ''' <summary>
    ''' ユニットNoプロパティ
    ''' </summary>
    Public Overloads Property No() As Integer Implements IUnit.No
        Get
            ' Like the other delegating accessors below, the getter reads and the setter writes
            ' the setting object given to the constructor; this wrapper keeps no copy of its own,
            ' so a change here is a change to that setting.
            Return _baseSetting.No
        End Get
        Set(ByVal value As Integer)
            _baseSetting.No = value
        End Set
    End Property

    ''' <summary>
    ''' ユニット名プロパティ
    ''' </summary>
    Public Overloads Property Name() As String Implements IUnit.Name
        Get
            Return _baseSetting.Name
        End Get
        Set(ByVal value As String)
            _baseSetting.Name = value
        End Set
    End Property

    ''' <summary>
    ''' データタイププロパティ（FSユニット固定）
    ''' </summary>
    Private ReadOnly Property UnitDataType() As Midarel.St.DataType Implements IUnit.UnitDataType
        Get
            ' JointDetails finds FS units by comparing UnitDataType with DataType.FSUnit, so this
            ' fixed value is what makes this unit recognisable there.
            Return Midarel.St.DataType.FSUnit
        End Get
    End Property

    ''' <summary>
    ''' 能力自動判定プロパティ（常にFalse）
    ''' </summary>
    Private Property CapacityAuto As Boolean Implements IUnit.CapacityAuto
        Get
            ' Reads always give False and the setter discards its value, so callers going through
            ' IUnit cannot switch capacity auto-selection on for this unit.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' 能力Noプロパティ
    ''' </summary>
    Public Property CapacityNo() As Integer Implements IUnit.CapacityNo
        Get
            Return _baseSetting.CapacityNo
        End Get
        Set(ByVal value As Integer)
            _baseSetting.CapacityNo = value
        End Set
    End Property

    ''' <summary>
    ''' 実長プロパティ
    ''' </summary>
    Public Property ActualPipeLength() As Double Implements IUnit.ActualPipeLength
        Get
            Return _baseSetting.ActualPipeLength
        End Get
        Set(ByVal value As Double)
            _baseSetting.ActualPipeLength = value
        End Set
    End Property

    ''' <summary>
    ''' 相当長プロパティ(in m)
    ''' </summary>
    Public Property EquivalentPipeLength() As Double Implements IUnit.EquivalentPipeLength
        Get
            Return _baseSetting.EquivalentPipeLength
        End Get
        Set(ByVal value As Double)
            _baseSetting.EquivalentPipeLength = value
        End Set
    End Property

    ''' <summary>
    ''' 描画判定キープロパティ
    ''' </summary>
    Public Property DrawKey() As String Implements IUnit.DrawKey
        Get
            Return _baseSetting.DrawKey
        End Get
        Set(ByVal value As String)
            _baseSetting.DrawKey = value
        End Set
    End Property

    ''' <summary>
    ''' 親の描画判定キープロパティ
    ''' </summary>
    Public Property DrawParentKey() As String Implements IUnit.DrawParentKey
        Get
            Return _baseSetting.DrawParentKey
        End Get
        Set(ByVal value As String)
            _baseSetting.DrawParentKey = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ行
    ''' </summary>
    Public Property Row() As Integer Implements IUnit.Row
        Get
            Return _baseSetting.Row
        End Get
        Set(ByVal value As Integer)
            _baseSetting.Row = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ列
    ''' </summary>
    Public Property Column() As Integer Implements IUnit.Column
        Get
            Return _baseSetting.Column
        End Get
        Set(ByVal value As Integer)
            _baseSetting.Column = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ列(オフセット)（常に0）
    ''' </summary>
    Public ReadOnly Property OffsetColumn() As Integer Implements IUnit.OffsetColumn
        Get
            ' Fixed at 0, unlike Row and Column, which come from the setting.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 親となる室内機器との行番号の差分プロパティ
    ''' </summary>
    ''' <remarks>FSユニットとその後に接続された室内機の行番号のあいだがいくつ分離れているかを設定するプロパティ</remarks>
    Public Property ChildIndex() As Integer Implements IUnit.ChildIndex
        Get
            Return _baseSetting.ChildIndex
        End Get
        Set(ByVal value As Integer)
            _baseSetting.ChildIndex = value
        End Set
    End Property

    ''' <summary>
    ''' 描画上で接続する室外ユニットの番号
    ''' </summary>
    ''' <remarks>室外ユニット横タブのNO(=id)に対応している。
    ''' 通常の設定においてデフォルト値は室外ユニットの親となる。</remarks>
    Public Property DrawOutdoorUnitNo() As Integer Implements IUnit.DrawOutdoorUnitNo
        Get
            Return _baseSetting.DrawOutdoorUnitNo
        End Get
        Set(ByVal value As Integer)
            _baseSetting.DrawOutdoorUnitNo = value
        End Set
    End Property

    ''' <summary>
    ''' FSユニットの二次ポート数を設定するプロパティ
    ''' </summary>
    Public Property Branch() As Integer Implements IUnit.Branch
        Get
            Return _baseSetting.Branch
        End Get
        Set(value As Integer)
            _baseSetting.Branch = value
        End Set
    End Property

    ''' <summary>
    ''' 能力表名称取得
    ''' </summary>
    Public ReadOnly Property CapacityName() As String Implements IUnit.CapacityName
        Get
            ' CapacityNo indexes the catalogue's FS models; a number with no model gives an empty
            ' name rather than an exception.
            Dim model As Midarel.Entity.FSModel = _equipment.GetFSModel(CapacityNo)
            If model Is Nothing Then
                Return String.Empty
            End If
            Return model.Name
        End Get
    End Property

    ''' <summary>
    ''' 馬力名称取得（0固定)
    ''' </summary>
    Private ReadOnly Property HorsePower() As Double Implements IUnit.HorsePower
        Get
            ' Reachable only through IUnit; returning 0 means an FS unit adds nothing when
            ' JointDetails.GetBranchHorsepower sums a branch's horsepower.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 定格状態(温度)によるFSユニット外形図を取得
    ''' </summary>
    Default Public ReadOnly Property ImageFile(ByVal format As ImageFormat) As String Implements IUnit.ImageFile
        Get
            ' Same catalogue lookup as CapacityName; an unknown CapacityNo gives an empty path for
            ' either format.
            Dim model As Midarel.Entity.FSModel = _equipment.GetFSModel(CapacityNo)
            If model Is Nothing Then
                Return String.Empty
            ElseIf format = ImageFormat.Metafile Then
                Return model.Metafile
            Else
                Return model.Image
            End If
        End Get
    End Property

    ''' <summary>
    ''' 記事欄の高低差プロパティへの仮対応　プロパティ
    ''' </summary>
    Public Property HeightDiff() As Double
        Get
            Return _baseSetting.HeightDiff
        End Get
        Set(ByVal value As Double)
            _baseSetting.HeightDiff = value
        End Set
    End Property

    ''' <summary>
    ''' 新機種かを判定するプロパティ
    ''' </summary>
    Public ReadOnly Property IsNewModel() As Boolean
        Get
            Return _baseSetting.IsNewModel
        End Get
    End Property

    ''' <summary>
    ''' FSユニットが自身の一次ポートのほかに二次ポートを持つかを判定するプロパティ
    ''' </summary>
    Public ReadOnly Property IsMultiPort() As Boolean
        Get
            Return _baseSetting.IsMultiPort
        End Get
    End Property

    ''' <summary>
    ''' 信号線の描画があるかを取得するプロパティ
    ''' </summary>
    Public ReadOnly Property HasSignalLine() As Boolean
        Get
            ' The checks run in order: a multi-port unit always has a signal line; otherwise it
            ' needs a long pipe and exactly one child that is a joint unit.
            If IsMultiPort Then
                Return True
            End If
            If HasLongPipe = False Then  '長配管でない場合は描画上「信号線」を持たない
                Return False
            End If

            'MapからFSユニットの子要素を取得する
            Dim map As New MapRepository(_settings, _equipment)
            Dim childUnits() As IUnit = map.GetChildren(Me, False)

            '子要素の数が1でない場合は異常(FSユニットまたは混合ユニットのときは起こりうる)
            If childUnits.Length <> 1 Then
                Return False
            End If

            '親であるFSユニットに接続するのが中継ユニットでない場合は描画上「信号線」を持たない
            If childUnits(0).UnitDataType <> DataType.Joint Then
                Return False
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' FSユニットが描画上「長配管」を持っているか取得するプロパティ
    ''' </summary>
    Public Property HasLongPipe() As Boolean Implements IUnit.HasLongPipe
        Get
            Return _baseSetting.HasLongPipe
        End Get
        Set(value As Boolean)
            _baseSetting.HasLongPipe = value
        End Set
    End Property

    ''' <summary>
    ''' 先頭ユニットになれるか判定取得するプロパティ
    ''' </summary>
    ''' <remarks>室外ユニットが一台の場合、先頭ユニットは室内ユニットまたは中継ユニットのみ</remarks>
    Public ReadOnly Property CanBecomeFirst() As Boolean Implements IUnit.CanBecomeFirst
        Get
            ' The support type from the setting decides the answer; four types are handled, and
            ' any other value ends in False.
            Dim fsType As Entity.FSUnitSupportType = _baseSetting.SupportType

            '単一ポートの場合、先頭機器にはなれない
            If fsType = Entity.FSUnitSupportType.SinglePort Then
                Return False
            End If

            '長配管タイプの場合、親が「室内が1つ、それがその他」のとき先頭機器になれない
            If fsType = Entity.FSUnitSupportType.LongPipe Then
                Dim map As New MapRepository(_settings, _equipment)
                ' Only the first child the map returns is examined; TryCast gives Nothing when
                ' there is no child or when the first child is not an IndoorDetails.
                Dim indoor As IndoorDetails = TryCast(map.GetChildren(Me, False).FirstOrDefault(), IndoorDetails)

                ' With no indoor unit at the head of its children, a long-pipe FS unit may be
                ' first.
                If indoor Is Nothing Then
                    Return True
                End If

                ' An indoor child whose ModelType is 29 blocks it; any other model type allows it.
                Return indoor.ModelType <> 29
            End If

            '二次ポートタイプの場合、先頭機器になれる
            If fsType = Midarel.St.Entity.FSUnitSupportType.MultiPortFourBranch OrElse fsType = Midarel.St.Entity.FSUnitSupportType.MultiPortSixBranch Then
                Return True
            End If
            ' Reached for any support type other than the four checked above.
            Return False
        End Get
    End Property

#End Region 'Properties

#Region "Functions"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="baseSetting">機器設定情報</param>
    Public Sub New(ByVal baseSetting As Midarel.Entity.FSUnitSetting, _
                   ByVal settings As Midarel.Entity.Settings, _
                   ByVal equipment As Midarel.Entity.EquipmentEntity)
        ' The three references are stored as given, with no checks; MapRepository instances built
        ' later from _settings and _equipment work on these same objects.
        _baseSetting = baseSetting
        _settings = settings
        _equipment = equipment
    End Sub

    ''' <summary>
    ''' 分岐数を取得するメソッド
    ''' </summary>
    Public Function GetPipeCount() As Integer Implements IUnit.GetPipeCount
        ' Constant 3 for every FS unit, so HasDischargePipe below is always True for this class.
        Return 3
    End Function

    ''' <summary>
    ''' 受け流しを含む三本出のFSユニットタイプであるかどうかを取得する
    ''' </summary>
    Public Function HasDischargePipe() As Boolean Implements IUnit.HasDischargePipe
        Return GetPipeCount() = 3
    End Function

    ''' <summary>
    ''' 指定の枝の主電源を取得するメソッド
    ''' </summary>
    Public Function GetBranchMainPower(ByVal childIndex As Integer, _
                                        ByVal map As MapRepository) As Double
        ' Searches the direct children for the first one whose ChildIndex matches the requested
        ' branch; if none matches, the result is 0.
        For Each child As IUnit In map.GetChildren(Me, False)
            If child.ChildIndex = childIndex Then
                Dim result As Double = 0
                ' Only IndoorDetails units carry MainPower; other unit kinds on the branch, such
                ' as joints, add nothing.
                Dim ind As IndoorDetails = TryCast(child, IndoorDetails)
                If ind IsNot Nothing Then
                    result += ind.MainPower
                End If
                ' Adds the main power of each indoor unit that map.GetChildren returns for the
                ' matched child with the flag True. For example, an indoor child of 1.5 with
                ' indoor units of 0.8 and 0.7 under it gives 3.0.
                For Each grandchild As IUnit In map.GetChildren(child, True)
                    Dim cInd As IndoorDetails = TryCast(grandchild, IndoorDetails)
                    If cInd IsNot Nothing Then
                        result += cInd.MainPower
                    End If
                Next
                ' Returns on the first match, so a second child with the same ChildIndex is never
                ' counted.
                Return result
            End If
        Next
        Return 0
    End Function

#End Region 'Functions
End Class
End Namespace
