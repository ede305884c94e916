Imports Midarel.St
Imports EQUIPMENT = Midarel.St.Entity

Namespace Global.Midarel
    Namespace Util
        '地域判定を個別に行うクラス
        Public Class AreaMatching
            Implements EQUIPMENT.IAreaMatchTarget

            ''' <summary>
            ''' Settable target for AreaMatcher.IsMatch. A Nothing frequency and an empty customer
            ''' or vendor match any area.
            ''' </summary>
            Private _frequency As Double?
            ''' <summary>
            ''' Unlike the fields of Area, these start as Nothing rather than String.Empty until a
            ''' value is set.
            ''' </summary>
            Private _customer As String
            Private _vendor As String
            Private _unit As TemperatureUnits

            ''' <summary>
            ''' Double? lets Frequency hold no value at all, which Area.Frequency, a plain Double,
            ''' cannot; assigning Nothing clears it.
            ''' </summary>
            Public Property Frequency() As Double? Implements St.Entity.IAreaMatchTarget.Frequency
                Get
                    Return _frequency
                End Get
                Set(ByVal value As Double?)
                    ' Setters store values with no checks, so this target stays changeable after
                    ' construction, unlike Area, which only Create fills.
                    _frequency = value
                End Set
            End Property

            ''' <summary>
            ''' With no access modifier, Customer, Vendor and Unit default to Public, as properties
            ''' in a class do.
            ''' </summary>
            Property Customer() As String Implements St.Entity.IAreaMatchTarget.Customer
                Get
                    Return _customer
                End Get
                Set(ByVal value As String)
                    ' Text is kept exactly as given, with no trimming or case folding.
                    _customer = value
                End Set
            End Property

            Property Vendor() As String Implements St.Entity.IAreaMatchTarget.Vendor
                Get
                    Return _vendor
                End Get
                Set(ByVal value As String)
                    _vendor = value
                End Set
            End Property

            ''' <summary>
            ''' Unit is always compared. Left unset, it holds the enum's zero value.
            ''' </summary>
            Property Unit() As TemperatureUnits Implements St.Entity.IAreaMatchTarget.Unit
                Get
                    Return _unit
                End Get
                Set(ByVal value As TemperatureUnits)
                    ' Any TemperatureUnits value is accepted, including numbers the enum does not
                    ' name.
                    _unit = value
                End Set
            End Property
        End Class
    End Namespace
End Namespace
