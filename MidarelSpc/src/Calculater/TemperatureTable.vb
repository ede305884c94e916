' Builds an hourly DataTable of weather records for the city a pattern names, then marks which
' rows fall in the pattern's cooling, heating and other operating periods and stores each matched
' hour's rounded temperature. Create runs Summary, which first copies the records into rows and
' numbers each day with a weekday value. For each operation type it then builds a date filter per
' weekday with SetFlagFromDate, raises that type's counter on every row of the matching days with
' SetOperateFlag, and raises it again on the operating hours with SetFlagFromTime. The hour step
' only picks rows whose counter is exactly 1, so SetOperateFlag must run first for the same day.
Imports System.Text
Imports Midarel.Spc.Entity

Namespace Calculater
    Public Class TemperatureTable
        Private Const TYPE_COOL As Integer = 0
        Private Const TYPE_HEAT As Integer = 1
        Private Const TYPE_OTHER As Integer = 2
        ''' <summary>
        ''' Summer window as MMdd strings: cooling dates are clamped into it, and the other type
        ''' takes the cooling days outside it.
        ''' </summary>
        Private Const SUMMER_START As String = "0701"
        Private Const SUMMER_END As String = "0930"

        ''' <summary>
        ''' Rebuilt by every Create call, so each call returns a new table.
        ''' </summary>
        Private _table As DataTable
        Private _parameter As Parameter
        Private _pattern As PatternEntity

        Public Sub New(ByVal parameter As Parameter, ByVal pattern As PatternEntity)
            _parameter = parameter
            _pattern = pattern
        End Sub

        Public Function Create() As DataTable
            Summary()
            Return _table
        End Function

        Private Sub Summary()
            _table = New DataTable
            Dim records As RecordCollection
            Dim index As Integer
            ' Columns mirror RecordEntity's public properties. The code below relies on these
            ' including Work, Hour, MMDD, Month, Day, Value, the Cool, Heat and Other counters,
            ' and the three DBT columns.
            For Each p As Reflection.PropertyInfo In GetType(RecordEntity).GetProperties()
                _table.Columns.Add(p.Name, p.PropertyType)
            Next
            records = Nothing
            ' Country and city are found by binary search, and CompareTo orders by Name, so
            ' Parameter.Countries and each Cities list must be sorted by name. If either is not
            ' found, records stays Nothing and the table is returned with columns but no rows.
            index = _parameter.Countries.BinarySearch(New CountryInformationEntity(_pattern.Country))
            If index > -1 Then
                Dim country As CountryInformationEntity = _parameter.Countries(index)
                index = country.Cities.BinarySearch(New CityInformationEntity(_pattern.City))
                If index > -1 Then
                    records = country.Cities(index).Records
                End If
            End If
            If records Is Nothing Then Return
            ' Days are numbered with DayOfWeek values. The first day gets 1, and the counter moves
            ' on after each hour-24 row, wrapping from 6 to 0, so days run 1,2,…,6,0,1 and can be
            ' matched against OperationEntity.Weekday.
            Dim work As Integer = 1
            For Each r As RecordEntity In records
                Dim row As DataRow = _table.NewRow
                For Each p As Reflection.PropertyInfo In GetType(RecordEntity).GetProperties()
                    row(p.Name) = p.GetValue(r, Nothing)
                Next
                row("Work") = work
                If CType(row("Hour"), Integer) = 24 Then work = (work + 1) Mod 7
                ' 65535 stays in any DBT column whose row is never matched as an operating hour of
                ' that type.
                row("CoolDBT") = 65535
                row("HeatDBT") = 65535
                row("OtherDBT") = 65535
                _table.Rows.Add(row)
            Next
            ' Type 2 reuses the cooling dates and the cooling schedule. SetFlagFromDate turns
            ' those dates into the days outside the summer window.
            For operationType As Integer = 0 To 2
                Dim fromDate As String = String.Empty
                Dim toDate As String = String.Empty
                Select Case operationType
                    Case TYPE_COOL, 2
                        fromDate = _pattern.CoolOperationFrom.ToString("MMdd")
                        toDate = _pattern.CoolOperationTo.ToString("MMdd")
                    Case TYPE_HEAT
                        fromDate = _pattern.HeatOperationFrom.ToString("MMdd")
                        toDate = _pattern.HeatOperationTo.ToString("MMdd")
                End Select
                Dim hours As OperationCollection = If(operationType = TYPE_HEAT, _pattern.HeatOperation, _pattern.CoolOperation)
                For Each hour As OperationEntity In hours
                    Dim weekday As Integer = hour.Weekday
                    Dim dateFilter As String = SetFlagFromDate(operationType, fromDate, toDate, weekday)
                    If hour.IsOperatable Then
                        ' The whole day is marked first, so that the hour filter, which needs the
                        ' counter to equal 1, finds these rows.
                        SetOperateFlag(operationType, dateFilter)
                        Dim count As Integer = 0
                        Dim h1 As Integer = 0
                        Dim h2 As Integer = 0
                        ' Listed hours are scanned in ascending order and sent two at a time. For
                        ' example, Hours {8,9,10} gives one call for 8 and 9; the odd count then
                        ' sends 10 alone after the loop.
                        For i As Integer = 1 To 24
                            If hour.Hours.Contains(i) Then
                                count = count + 1
                                If h1 = 0 Then
                                    h1 = i
                                Else
                                    h2 = i
                                End If
                                If h1 <> 0 AndAlso h2 <> 0 Then
                                    SetFlagFromTime(dateFilter, operationType, h1, h2)
                                    h1 = 0
                                    h2 = 0
                                End If
                            End If
                        Next
                        If count Mod 2 = 1 Then
                            SetFlagFromTime(dateFilter, operationType, h1, 0)
                        End If
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Returns a DataTable filter for one weekday and the period of the given type. MMdd
        ''' strings are compared as numbers in the expression, e.g. "0701" as 701.
        ''' </summary>
        Private Function SetFlagFromDate(ByVal flag As Integer, ByVal fromDate As String, ByVal toDate As String, ByVal work As Integer) As String
            Dim dateFilter As StringBuilder = New StringBuilder
            dateFilter.AppendFormat("(Work = {0})", work)
            Select Case flag
                Case TYPE_COOL
                    ' Cooling is clamped to the summer window: 0601 to 1031 becomes 0701 to 0930.
                    If Integer.Parse(fromDate) < Integer.Parse(SUMMER_START) Then fromDate = SUMMER_START
                    If Integer.Parse(toDate) > Integer.Parse(SUMMER_END) Then toDate = SUMMER_END
                    If Integer.Parse(fromDate) = Integer.Parse(toDate) Then
                        dateFilter.AppendFormat(" AND (MMDD ={0})", fromDate)
                    Else
                        dateFilter.AppendFormat(" AND (MMDD >= {0} AND MMDD <= {1})", fromDate, toDate)
                    End If
                Case TYPE_HEAT
                    If Integer.Parse(fromDate) < Integer.Parse(toDate) Then
                        dateFilter.AppendFormat(" AND (MMDD >= {0} AND MMDD <= {1})", fromDate, toDate)
                    ElseIf Integer.Parse(fromDate) > Integer.Parse(toDate) Then
                        dateFilter.AppendFormat(" AND (MMDD >= {0} OR MMDD <= {1})", fromDate, toDate)
                    Else
                        dateFilter.AppendFormat(" AND (MMDD ={0})", fromDate)
                    End If
                Case 2
                    ' With cooling dates 0601 to 1031, this selects 0601 to 0630 and 1001 to 1031,
                    ' the cooling period outside summer.
                    dateFilter.AppendFormat(" AND ((MMDD >= {0} AND MMDD < {1}) OR ((MMDD > {2} AND MMDD <= {3})))", fromDate, SUMMER_START, SUMMER_END, toDate)
            End Select
            Return dateFilter.ToString
        End Function

        ''' <summary>
        ''' Selects rows of the filtered days at one or two hours whose counter for the type is
        ''' still 1, raises that counter to 2, and stores the hour's temperature.
        ''' </summary>
        Private Sub SetFlagFromTime(ByVal dateFilter As String, ByVal flag As Integer, ByVal hour1 As Integer, ByVal hour2 As Integer)
            Dim filter As New StringBuilder
            Select Case flag
                Case TYPE_COOL
                    filter.Append("(Cool = 1)")
                Case TYPE_HEAT
                    filter.Append("(Heat = 1)")
                Case 2
                    filter.Append("(Other = 1)")
            End Select
            If hour2 = 0 Then
                filter.AppendFormat(" AND (Hour = {0})", hour1)
            Else
                filter.AppendFormat(" AND (Hour = {0} OR Hour = {1})", hour1, hour2)
            End If
            For Each row As DataRow In _table.Select(String.Format("({0}) AND ({1})", dateFilter, filter.ToString))
                Dim temperature As Single = CType(row("Value"), Single)
                Dim month As String = CType(row("Month"), String)
                Dim day As String = CType(row("Day"), String)
                Select Case flag
                    Case TYPE_COOL
                        row("Cool") = CType(row("Cool"), Integer) + 1
                        ' Rounds half away from zero: 23.5 gives 24, -2.5 gives -3, 23.4 gives 23.
                        row("CoolDBT") = Fix(temperature + 0.5 * Math.Sign(temperature))
                    Case TYPE_HEAT
                        row("Heat") = CType(row("Heat"), Integer) + 1
                        row("HeatDBT") = Fix(temperature + 0.5 * Math.Sign(temperature))
                    Case 2
                        row("Other") = CType(row("Other"), Integer) + 1
                        row("OtherDBT") = Fix(temperature + 0.5 * Math.Sign(temperature))
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Adds one to the type's counter on every row matching the filter, whatever its hour. A
        ''' counter of 1 afterwards marks an operating day that SetFlagFromTime can refine to its
        ''' hours.
        ''' </summary>
        Private Sub SetOperateFlag(ByVal operationType As Integer, ByVal filter As String)
            For Each row As DataRow In _table.Select(filter)
                Select Case operationType
                    Case TYPE_COOL
                        row("Cool") = CType(row("Cool"), Integer) + 1
                    Case TYPE_HEAT
                        row("Heat") = CType(row("Heat"), Integer) + 1
                    Case 2
                        row("Other") = CType(row("Other"), Integer) + 1
                End Select
            Next
        End Sub

    End Class
End Namespace
