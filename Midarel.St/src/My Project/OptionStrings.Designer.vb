' Typed access to the legend texts of OptionStrings.resx.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module OptionStrings

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Midarel.St.OptionStrings", GetType(OptionStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendTitle() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendTitle")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendModelName() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendModelName")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendCoolingCapacity() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendCoolingCapacity")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendHeatingCapacity() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendHeatingCapacity")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendIndoorCoolingCapacity() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendIndoorCoolingCapacity")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendIndoorHeatingCapacity() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendIndoorHeatingCapacity")
            End Get
        End Property

        Friend ReadOnly Property OutdoorLegendName() As String
            Get
                Return ResourceManager.GetString("OutdoorLegendName")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendTitle() As String
            Get
                Return ResourceManager.GetString("IndoorLegendTitle")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendName() As String
            Get
                Return ResourceManager.GetString("IndoorLegendName")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendType() As String
            Get
                Return ResourceManager.GetString("IndoorLegendType")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendModel() As String
            Get
                Return ResourceManager.GetString("IndoorLegendModel")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendCapacityRank() As String
            Get
                Return ResourceManager.GetString("IndoorLegendCapacityRank")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendCoolingCapacity() As String
            Get
                Return ResourceManager.GetString("IndoorLegendCoolingCapacity")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendHeatingCapacity() As String
            Get
                Return ResourceManager.GetString("IndoorLegendHeatingCapacity")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendRoom() As String
            Get
                Return ResourceManager.GetString("IndoorLegendRoom")
            End Get
        End Property

        Friend ReadOnly Property IndoorLegendFloor() As String
            Get
                Return ResourceManager.GetString("IndoorLegendFloor")
            End Get
        End Property

        Friend ReadOnly Property PipeLegendTitle() As String
            Get
                Return ResourceManager.GetString("PipeLegendTitle")
            End Get
        End Property

        Friend ReadOnly Property PipeLegendGasDiameter() As String
            Get
                Return ResourceManager.GetString("PipeLegendGasDiameter")
            End Get
        End Property

        Friend ReadOnly Property PipeLegendLiquidDiameter() As String
            Get
                Return ResourceManager.GetString("PipeLegendLiquidDiameter")
            End Get
        End Property

        Friend ReadOnly Property PipeLegendActualLength() As String
            Get
                Return ResourceManager.GetString("PipeLegendActualLength")
            End Get
        End Property

        Friend ReadOnly Property PipeLegendEquivalentLength() As String
            Get
                Return ResourceManager.GetString("PipeLegendEquivalentLength")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendTitle() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendTitle")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendSuctionGasDiameter() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendSuctionGasDiameter")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendDischargeGasDiameter() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendDischargeGasDiameter")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendLiquidDiameter() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendLiquidDiameter")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendActualLength() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendActualLength")
            End Get
        End Property

        Friend ReadOnly Property ThreePipeLegendEquivalentLength() As String
            Get
                Return ResourceManager.GetString("ThreePipeLegendEquivalentLength")
            End Get
        End Property

    End Module

End Namespace
