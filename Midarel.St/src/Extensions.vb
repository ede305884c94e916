''' <summary>
''' Two stateless modules of extension methods. The first sorts UnitTypes values into fixed groups
''' with Select Case or direct comparisons, and reports each group as a capability flag, a print
''' order or the set of FSUnitSupportType values it supports. IsConnectableFSUnit delegates to
''' IsFlex, so changing IsFlex changes both. The second module sorts an IndoorCapacityCollection in
''' place with a comparator that calls IsMadeInThailand. It also chooses between cooling capacity
''' and horse power as the main power figure.
''' </summary>
Public Module UnitTypeExtensions
    ''' <summary>
    ''' 対象の機器形式が MINI かどうかを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsMini(ByVal unitType As UnitTypes) As Boolean
        ' Only Mini and MiniSingle return True; every other value, MiniMulti included, returns
        ' False.
        Select Case unitType
            Case UnitTypes.Mini
                Return True
            Case UnitTypes.MiniSingle
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' 対象の機器形式が Flex かどうかを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsFlex(ByVal unitType As UnitTypes) As Boolean
        ' Exactly three values count as Flex: FS, SuperSingle and MiniMulti.
        Select Case unitType
            Case UnitTypes.FS
                Return True
            Case UnitTypes.SuperSingle
                Return True
            Case UnitTypes.MiniMulti
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' 対象の機器形式が FSユニットセットアップの対象となるかどうかを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsConnectableFSUnit(ByVal unitType As UnitTypes) As Boolean
        ' Same result as IsFlex for every value, so FS, SuperSingle and MiniMulti qualify.
        Return unitType.IsFlex
    End Function

    ''' <summary>
    ''' 対象の機器形式が FSユニットセットアップの対象となる多岐管であるかどうかを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsConnectableMultiPortFSUnit(ByVal unitType As UnitTypes) As Boolean
        ' Only MiniMulti returns True, and IsConnectableLongPipeFSUnit makes the identical test,
        ' so the two always agree.
        Return unitType = UnitTypes.MiniMulti
    End Function


    ''' <summary>
    ''' 対象の機器形式が FSユニットセットアップの対象となる長尺であるかどうかを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsConnectableLongPipeFSUnit(ByVal unitType As UnitTypes) As Boolean
        Return unitType = UnitTypes.MiniMulti
    End Function


    ''' <summary>
    ''' 対象の機器形式のユニットセットアップが対応している枝数量タイプを、返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function SupportedFSUnitPort(ByVal unitType As UnitTypes) As IEnumerable(Of Entity.FSUnitSupportType)
        ' FS passes IsConnectableFSUnit but reaches the Case Else here, so it gets an empty
        ' sequence. Each array literal below builds a new array on every call.
        Select Case unitType

            Case UnitTypes.SuperSingle
                Return {Entity.FSUnitSupportType.SinglePort}

            ' MiniMulti supports all four kinds, while SuperSingle above supports only SinglePort.
            Case UnitTypes.MiniMulti
                Return {Entity.FSUnitSupportType.SinglePort, _
                        Entity.FSUnitSupportType.MultiPortFourBranch, _
                        Entity.FSUnitSupportType.MultiPortSixBranch, _
                        Entity.FSUnitSupportType.LongPipe}

            Case Else
                ' An empty sequence rather than Nothing, so callers can enumerate the result or
                ' call Any() without a null check.
                Return Enumerable.Empty(Of Entity.FSUnitSupportType)()

        End Select
    End Function

    ''' <summary>
    ''' 対象の機器形式が１：ｎ接続に含まれるかどうかを返します。
    ''' </summary>
    ''' <param name="unitType">対象の機器形式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsConnectableOneByOne(ByVal unitType As UnitTypes) As Boolean
        ' Every value except Mini returns True, MiniSingle included, so this is not the negation
        ' of IsMini.
        Return unitType <> UnitTypes.Mini
    End Function

    ''' <summary>
    ''' 指定された機器形式に対する印字順序を、返します。その値が最も小さいものが最初に印字されます。
    ''' </summary>
    ''' <param name="unitType">機器形式</param>
    ''' <returns>印字順序を表す数値。</returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function AnnotationOrder(ByVal unitType As UnitTypes) As Integer
        ' A lower value prints earlier. For example, FSUnit, Mini and DX order as 0, 2, 4, giving
        ' FSUnit, DX, Mini. Unlisted types get Integer.MaxValue, so they follow every listed type
        ' and tie with each other.
        Select Case unitType
            Case UnitTypes.FSUnit
                Return 0
            Case UnitTypes.MiniMulti
                Return 1
            Case UnitTypes.DX
                Return 2
            Case UnitTypes.SuperSingle
                Return 3
            Case UnitTypes.Mini
                Return 4
            Case Else
                Return Integer.MaxValue
        End Select
    End Function

    ''' <summary>
    ''' 対象の機器形式が組合せに対応するかどうかを返します。
    ''' </summary>
    ''' <param name="type">機器形式</param>
    ''' <returns>機器形式が組合せに対応する場合 true。それ以外の場合 False</returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsSupportingCombination(ByVal type As UnitTypes) As Boolean
        Select Case type
            ' These six values return True; every other value, including Mini, MiniSingle and
            ' Custom, returns False.
            Case UnitTypes.CBX, UnitTypes.FS, UnitTypes.DX, UnitTypes.SuperSingle, UnitTypes.FSUnit, UnitTypes.MiniMulti
                Return True
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' 対象の機器形式が外気処理が行えるかどうかを返します
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsSupportingFreshAir(ByVal type As UnitTypes) As Boolean
        ' DX and FSUnit are the only types that return True here. IsSupportingHotWater,
        ' CanOutputRatedEER and CanOutputRatedCOP test the same pair.
        Select Case type
            Case UnitTypes.DX
                Return True
            Case UnitTypes.FSUnit
                Return True
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' 対象の機器が温水を使用するかどうかを返します
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsSupportingHotWater(ByVal type As UnitTypes) As Boolean
        Select Case type
            Case UnitTypes.DX
                Return True
            Case UnitTypes.FSUnit
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' 対象の機器形式につき、定格EERを出力可能かどうか返します。
    ''' </summary>
    ''' <param name="unitType">対象の機器形式。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function CanOutputRatedEER(ByVal unitType As UnitTypes) As Boolean
        Return (unitType = UnitTypes.DX) OrElse (unitType = UnitTypes.FSUnit)
    End Function

    ''' <summary>
    ''' 対象の機器形式につき、定格 COP を出力可能かどうか返します。
    ''' </summary>
    ''' <param name="unitType">対象の機器形式。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function CanOutputRatedCOP(ByVal unitType As UnitTypes) As Boolean
        Return (unitType = UnitTypes.DX) OrElse (unitType = UnitTypes.FSUnit)
    End Function

    ''' <summary>
    ''' 対象の機器形式の統合EERを出力可能かどうかを返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function CanOutputIntegratedEER(ByVal unitType As UnitTypes) As Boolean
        ' CanOutputSCHE tests the same SuperSingle/MiniMulti pair. The rated EER/COP checks use
        ' DX/FSUnit, so no value passes both the rated and the integrated test.
        Return (unitType = UnitTypes.SuperSingle) OrElse (unitType = UnitTypes.MiniMulti)
    End Function

    ''' <summary>
    ''' 対象の機器形式の基準暖房能力を出力可能かどうかを返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function CanOutputSCHE(ByVal unitType As UnitTypes) As Boolean
        Return (unitType = UnitTypes.SuperSingle) OrElse (unitType = UnitTypes.MiniMulti)
    End Function

    ''' <summary>
    ''' 対象の機器形式が、機器選定において暖房時制約入力を実行している場合かを返します。
    ''' </summary>
    ''' <param name="unitType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function UseRestrictHeatingTemperature(ByVal unitType As UnitTypes) As Boolean
        ' The default is True. Only Custom, FSUnit and MiniMulti return False, so an enum value
        ' not listed here is treated as using the restriction.
        Select Case unitType
            Case UnitTypes.Custom, UnitTypes.FSUnit
                Return False
            Case UnitTypes.MiniMulti
                Return False
            Case Else
                Return True
        End Select
    End Function

End Module

Public Module IndoorCapacityExtensions

    ''' <summary>
    ''' Sorts the collection in place using four keys in turn: Priority descending, DevelopmentNo
    ''' descending, Thailand-made before others, and HorsePower ascending. Two items with equal
    ''' Priority and DevelopmentNo put the Thailand-made one first, whatever their HorsePower.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub SortByDevelopmentNo(ByVal capacities As Midarel.Entity.IndoorCapacityCollection)
        capacities.Sort(Function(x As Midarel.Entity.IndoorCapacity, y As Midarel.Entity.IndoorCapacity)
                            ' Comparing y to x reverses the order, so Priority 5 sorts before
                            ' Priority 3. DevelopmentNo below uses the same reversal.
                            Dim result As Integer = y.Priority.CompareTo(x.Priority)
                            If result = 0 Then result = y.DevelopmentNo.CompareTo(x.DevelopmentNo)
                            If result = 0 Then
                                ' Decides only when exactly one of the pair is Thailand-made. When
                                ' both or neither are, result stays 0 and HorsePower decides.
                                If IsMadeInThailand(x) AndAlso Not IsMadeInThailand(y) Then
                                    result = -1
                                ElseIf Not IsMadeInThailand(x) AndAlso IsMadeInThailand(y) Then
                                    result = 1
                                End If
                            End If
                            ' x to y gives ascending order, so 2.0 sorts before 3.0. Items equal
                            ' on all four keys return 0, and the Sort implementation decides their
                            ' order.
                            If result = 0 Then result = x.HorsePower.CompareTo(y.HorsePower)
                            Return result
                        End Function)
    End Sub

    ''' <summary>
    ''' タイ室内機か否かを返します
    ''' </summary>
    ''' <param name="capacity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Public Function IsMadeInThailand(ByVal capacity As Midarel.Entity.IndoorCapacity) As Boolean
        ' Only a Manufacturer equal to "Thailand" counts; with VB string equality, a Manufacturer
        ' of Nothing gives False.
        Return capacity.Manufacturer = "Thailand"
    End Function

    ''' <summary>
    ''' horsepowerCheck False returns CoolingCapacity and True returns HorsePower, so the caller's
    ''' flag picks which figure is treated as the main power.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> _
    Public Function MainPower(ByVal capacity As Midarel.Entity.IndoorCapacity, ByVal horsepowerCheck As Boolean) As Double
        Return If(horsepowerCheck = False, capacity.CoolingCapacity, capacity.HorsePower)
    End Function

End Module
