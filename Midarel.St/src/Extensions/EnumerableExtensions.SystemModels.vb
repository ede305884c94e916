' Reduces sequences of SystemModel to sorted SystemTypes arrays filtered by series. Each public
' method goes through GetSystemTypes, which drops Nothing entries, sorts by SystemType, groups by
' the model itself and keeps one type per group, then applies one series predicate from
' SystemTypeExtensions.
Imports System.Runtime.CompilerServices
Imports Midarel.Entity

Namespace Extensions

    Partial Public Module EnumerableExtensions

        <Extension()> _
        Private Function GetNonNullSystemModels(ByVal self As IEnumerable(Of SystemModel)) As SystemModel()

            Return self.Where(Function(item) Not item Is Nothing).ToArray()

        End Function


        <Extension()> _
        Private Function GetSystemTypes(ByVal self As IEnumerable(Of SystemModel)) As SystemTypes()

            ' Grouping is by the SystemModel object, so models its Equals treats as equal collapse
            ' to one entry; groups keep order of first appearance, so the sort survives. Two
            ' distinct models of the same type both contribute.
            Return (From item In self.GetNonNullSystemModels()
                    Order By item.SystemType _
                    Group item.SystemType By item
                    Into SystemTypes = Group).
                Select(Function(item) item.SystemTypes(0)).ToArray()

        End Function

        <Extension()> _
        Public Function GetTouchScreenSeriesSystemTypes(ByVal self As IEnumerable(Of SystemModel)) As SystemTypes()

            Dim result As SystemTypes() = self.GetSystemTypes(). _
                Where(Function(item) item.IsTouchScreenSeries()).
                ToArray()

            Return result

        End Function

        <Extension()> _
        Public Function GetCompliantSeriesSystemTypes(ByVal self As IEnumerable(Of SystemModel)) As SystemTypes()

            Dim result As SystemTypes() = self.GetSystemTypes(). _
                Where(Function(item) item.IsCompliantSeries()).
                ToArray()
            Return result

        End Function

        <Extension()> _
        Public Function GetBacnetSeriesSystemTypes(ByVal self As IEnumerable(Of SystemModel)) As SystemTypes()

            Dim result As SystemTypes() = self.GetSystemTypes(). _
                Where(Function(item) item.IsBACnetSeries()).
                ToArray()

            Return result

        End Function

    End Module

End Namespace
