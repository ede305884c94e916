' Provides shared layout helpers for blueprint drawing: a vertical slot index for a unit among its
' parent's children, two tests that classify an FS unit by its last child, and a per-page line
' coordinate. GetDrawIndex uses the private IsConnectedMultiUnits to rank siblings when the parent
' allows two children. The private constructor prevents instances, so every member is called
' through the class.
Namespace Graphics.Elements.Blueprint
    ''' <summary>
    ''' Revision支援クラス
    ''' </summary>
    Public Class DrawRevisionHelper
        Private Sub New()
        End Sub

        ''' <summary>
        ''' <para>室内機の位置を取得します。</para>
        ''' </summary>
        Public Shared Function GetDrawIndex(ByVal unit As DrawItemEntity) As Integer
            ' With a two-child parent, if connected and unconnected siblings are equal in number
            ' and nonzero (for example one Joint and one Indoor), the connected one gets slot 0
            ' and the other slot 1. Otherwise the index is reversed: Index 0 gives 1, and Index 1
            ' gives 0.
            If unit.Parent.MaxChildrenCount = 2 Then
                ' IsConnectedMultiUnits throws for any type other than Joint, Indoor, Dummy or
                ' FSUnit, so one such sibling makes this call fail.
                Dim connectedUnitLength As Integer = unit.Parent.Children.Count(Function(u) IsConnectedMultiUnits(u))
                Dim unconnectedUnitLength As Integer = unit.Parent.Children.Count(Function(u) Not IsConnectedMultiUnits(u))
                If connectedUnitLength <> 0 AndAlso _
                    connectedUnitLength = unconnectedUnitLength Then
                    Return If(IsConnectedMultiUnits(unit), 0, 1)
                Else
                    Return unit.Parent.MaxChildrenCount - 1 - unit.Index
                End If
            End If

            Dim unitsIndex As Integer = unit.Index
            Dim flagParentIndex As Integer = 0
            Dim flagChildIndex As Integer = 0
            ' An Indoor unit with a nonzero MaxChildrenCount moves down by the number of siblings
            ' with a higher Index. A Joint with a MaxChildrenCount of zero moves up by the number
            ' of siblings with a lower Index.
            For Each child As DrawItemEntity In unit.Parent.Children
                flagParentIndex += If(child.Index > unit.Index AndAlso 0 <> unit.MaxChildrenCount, 1, 0)
                flagChildIndex += If(child.Index < unit.Index AndAlso 0 = unit.MaxChildrenCount, 1, 0)
            Next
            If unit.Type = DataType.Indoor Then
                unitsIndex += flagParentIndex
            ElseIf unit.Type = DataType.Joint Then
                unitsIndex -= flagChildIndex
            End If
            ' Example: parent MaxChildrenCount 4, Indoor unit at Index 1 with children allowed,
            ' sibling indices 0 to 3, gives unitsIndex 1+2=3, so the result is 4-1-3=0.
            Return unit.Parent.MaxChildrenCount - 1 - unitsIndex
        End Function

        ''' <summary>
        ''' 配線で連結している場合に対象のユニットの優先度を取得します。
        ''' </summary>
        ''' <param name="unit">ユニット</param>
        ''' <returns>True：優先、False：後続</returns>
        Private Shared Function IsConnectedMultiUnits(ByVal unit As DrawItemEntity) As Boolean
            Select Case unit.Type
                Case DataType.Joint
                    Return True
                Case DataType.Indoor, DataType.Dummy
                    Return False
                Case DataType.FSUnit
                    ' unit(0) is the first child, so an FS unit ranks first only when its single
                    ' child is a Joint.
                    Return unit.ChildrenCount = 1 AndAlso unit(0).Type = DataType.Joint
                Case Else
                    Throw New InvalidOperationException(String.Format("対応しない種別 {0} が指定されました。", unit.Type))
            End Select
        End Function

        ''' <summary>
        ''' <para>対象のユニットの接続タイプ（直結の場合）</para>
        ''' </summary>
        Public Shared Function IsConnectedDirectMethod(ByVal unit As DrawItemEntity) As Boolean
            Return unit.Type = DataType.FSUnit AndAlso unit.ChildrenCount <> 0 AndAlso unit.LastChild.MaxChildrenCount = 0
        End Function
        ''' <summary>
        ''' <para>対象のユニットの接続タイプ（グループ選択の場合）</para>
        ''' </summary>
        Public Shared Function IsConnectedGroupMethod(ByVal unit As DrawItemEntity) As Boolean
            Return unit.Type = DataType.FSUnit AndAlso unit.ChildrenCount <> 0 AndAlso unit.LastChild.MaxChildrenCount <> 0
        End Function

        Public Shared Function ContinuousLinePoint(ByVal pageHeight As Integer, ByVal pageIndex As Integer) As Integer
            ' Returns a fixed offset above the bottom of the given page. For example, height 1000
            ' and pageIndex 1 give 1000+1000-672=1328.
            Return pageHeight * pageIndex + pageHeight - 672
        End Function
    End Class
End Namespace
