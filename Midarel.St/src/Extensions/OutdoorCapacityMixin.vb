Imports System.Runtime.CompilerServices
Imports Midarel.Common.Util
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Extensions


    ''' <summary>
    ''' Provides the mixin module for <see cref="OutdoorCapacity"/>.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module OutdoorCapacityMixin

        ''' <summary>
        ''' The hold place state.
        ''' </summary>
        ''' <remarks></remarks>
        Private holdPlaceState As New Dictionary(Of String, OutdoorCapacityAppendix)

        ''' <summary>
        ''' Determines whether this instance [can connect all FA intake] the specified outdoor capacity.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <returns>
        '''   <c>true</c> if this instance [can connect all FA intake] the specified outdoor capacity; otherwise, <c>false</c>.
        ''' </returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function CanConnectAllFAIntake(ByVal outdoorCapacity As OutdoorCapacity) As Boolean
            ' Returns False when no appendix is registered under this capacity's Name.
            Dim appendix = GetAppendix(outdoorCapacity)

            Return appendix.GetOrElse(Of Boolean)(Function(a) a.CanConnectAllFAIntake, False)
        End Function

        ''' <summary>
        ''' Determines whether this instance can connect one by one dx IF0to10 the specified outdoor capacity.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <returns>
        '''   <c>true</c> if this instance [can connect one by one dx IF0to10] the specified outdoor capacity; otherwise, <c>false</c>.
        ''' </returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function CanConnectOneByOneDxIF0to10(ByVal outdoorCapacity As OutdoorCapacity) As Boolean
            Dim appendix = GetAppendix(outdoorCapacity)
            Return appendix.GetOrElse(Of Boolean)(Function(a) a.CanConnectOneByOneDxIF0to10, False)
        End Function

        ''' <summary>
        ''' Gets the maximum cooling temperature.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <param name="unit">The unit.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function GetMaximumCoolingTemperature(ByVal outdoorCapacity As OutdoorCapacity, ByVal unit As TemperatureUnits) As Maybe(Of Decimal)
            Dim appendix = GetAppendix(outdoorCapacity)
            ' Nothing when there is no appendix or it has no CoolingRange. The ?. operator sends
            ' both cases to None.
            Dim maxTempC = appendix.GetOrElse(Of Nullable(Of Decimal))(Function(a) a.CoolingRange?.Maximum, Nothing)

            If Not maxTempC.HasValue Then
                Return Maybe.None
            End If

            ' The stored limit is in Celsius. Every unit other than Celsius goes through the
            ' Fahrenheit conversion, via Double and back to Decimal.
            Select Case unit
                    Case TemperatureUnits.Celsius
                        Return Maybe.Some(maxTempC.Value)

                    Case Else
                        Return Maybe.Some(CDec(ConvertUtils.ToFahrenheit(CDbl(maxTempC.Value), ConvertUtils.TemperatureUnits.Celsius)))
                End Select
        End Function

        ''' <summary>
        ''' Gets the series.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function Series(ByVal outdoorCapacity As OutdoorCapacity) As String
            Dim appendix = GetAppendix(outdoorCapacity)

            ' Without an appendix, the series falls back to the capacity's own Name.
            Return appendix.GetOrElse(Of String)(Function(a) a.Series, outdoorCapacity.Name)
        End Function

        ''' <summary>
        ''' Gets the appendix.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <returns>The <see cref="OutdoorCapacityAppendix"/> if found; otherwise Nothing.</returns>
        ''' <remarks></remarks>
        Private Function GetAppendix(ByVal outdoorCapacity As OutdoorCapacity) As OutdoorCapacityAppendix
            ' Every public member of this module throws ArgumentNullException for a Nothing
            ' capacity, because each one calls this check.
            If outdoorCapacity Is Nothing Then
                Throw New ArgumentNullException("outdoorCapacity")
            End If

            Dim appendix As OutdoorCapacityAppendix = Nothing

            ' Appendixes are looked up by Name only, so capacities with the same Name share one
            ' appendix. Names that differ only in case are distinct keys.
            If holdPlaceState.TryGetValue(outdoorCapacity.Name, appendix) Then
                Return appendix
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Sets the specified appendix.
        ''' </summary>
        ''' <param name="outdoorCapacity">The outdoor capacity.</param>
        ''' <param name="appendix">The appendix.</param>
        ''' <remarks></remarks>
        <Extension()>
        Public Sub SetAppendix(ByVal outdoorCapacity As OutdoorCapacity, ByVal appendix As OutdoorCapacityAppendix)
            If outdoorCapacity Is Nothing Then
                Throw New ArgumentNullException("outdoorCapacity")
            End If

            If appendix Is Nothing Then
                Throw New ArgumentNullException("appendix")
            End If

            ' Replaces any appendix already stored under this Name. The store is module-wide, so
            ' the change is seen everywhere.
            holdPlaceState(outdoorCapacity.Name) = appendix
        End Sub

    End Module


End Namespace
