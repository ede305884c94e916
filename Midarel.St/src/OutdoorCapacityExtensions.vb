' Derives facts about an OutdoorCapacity: origin by exact Manufacturer text, single-phase status,
' and a main power figure.
Imports Midarel.Entity

Public Module OutdoorCapacityExtensions


    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsMadeInThailand(ByVal capacity As OutdoorCapacity) As Boolean

        Return capacity.Manufacturer = "Thailand"

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function MainPower(ByVal capacity As OutdoorCapacity, ByVal horsepowerCheck As Boolean) As Double

        If horsepowerCheck Then
            Return capacity.HorsePower
        Else
            ' With horsepowerCheck False the CapacityRank text is parsed as an invariant-culture
            ' integer, e.g. "224" becomes 224.0; non-integer text throws FormatException.
            Return Integer.Parse(capacity.CapacityRank, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)
        End If

    End Function


    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsSinglePhase(ByVal capacity As OutdoorCapacity) As Boolean

        Return capacity.PhaseSystem = PhaseSystem.SinglePhase

    End Function

End Module
