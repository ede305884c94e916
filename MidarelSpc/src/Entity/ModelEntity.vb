Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' XmlInclude registers ModelAbilityEntity with XmlSerializer. The eight ability properties
    ''' carry no attribute, so each is written as a child element named after the property, while
    ''' NewName and OldName are attributes. The selectors NewCool, NewHeat, OldCool and OldHeat are
    ''' XmlIgnore, so they are not written a second time; each picks one of the stored entries by
    ''' Frequency.
    ''' </summary>
    <XmlInclude(GetType(ModelAbilityEntity))> _
    Public Class ModelEntity
        ''' <summary>
        ''' Frequency is not serialised. The constructor sets 50, so the 50 Hz values apply until a
        ''' caller changes it.
        ''' </summary>
        Private _frequency As Integer
        ''' <summary>
        ''' These hold the names of the new and old model versions, both written as attributes;
        ''' OldName plays no part in any logic of this class.
        ''' </summary>
        Private _newName As String
        Private _oldName As String
        ''' <summary>
        ''' The eight ability objects are not created here. They stay Nothing unless set or read
        ''' from XML.
        ''' </summary>
        Private _newCool50Hz As ModelAbilityEntity
        Private _newCool60Hz As ModelAbilityEntity
        Private _newHeat50Hz As ModelAbilityEntity
        Private _newHeat60Hz As ModelAbilityEntity
        Private _oldCool50Hz As ModelAbilityEntity
        Private _oldCool60Hz As ModelAbilityEntity
        Private _oldHeat50Hz As ModelAbilityEntity
        Private _oldHeat60Hz As ModelAbilityEntity

        ''' <summary>
        ''' Changing Frequency switches all four selectors at once, and with them which heating
        ''' entry IsNewModel and IsOldModel test. A model whose entries for that frequency were
        ''' never set then hits Nothing there.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Frequency() As Integer
            Get
                Return _frequency
            End Get
            Set(ByVal value As Integer)
                _frequency = value
            End Set
        End Property

        ''' <summary>
        ''' NewName is the key that ModelCollection.GetEntity matches.
        ''' </summary>
        <XmlAttribute()> _
        Public Property NewName() As String
            Get
                Return _newName
            End Get
            Set(ByVal value As String)
                _newName = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property OldName() As String
            Get
                Return _oldName
            End Get
            Set(ByVal value As String)
                _oldName = value
            End Set
        End Property

        ''' <summary>
        ''' Each stored entry is a child element. A missing element leaves its field Nothing, so
        ''' NewCool can return Nothing for one frequency while the other is filled.
        ''' </summary>
        Public Property NewCool50Hz() As ModelAbilityEntity
            Get
                Return _newCool50Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _newCool50Hz = value
            End Set
        End Property

        Public Property NewCool60Hz() As ModelAbilityEntity
            Get
                Return _newCool60Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _newCool60Hz = value
            End Set
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property NewCool() As ModelAbilityEntity
            Get
                ' Only exactly 50 selects 50 Hz; any other value, including 0, returns the 60 Hz
                ' entry.
                If Frequency = 50 Then
                    Return _newCool50Hz
                Else
                    Return _newCool60Hz
                End If
            End Get
        End Property

        ''' <summary>
        ''' Only the heating entries decide IsNewModel; cooling entries can be zero or absent
        ''' without changing it.
        ''' </summary>
        Public Property NewHeat50Hz() As ModelAbilityEntity
            Get
                Return _newHeat50Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _newHeat50Hz = value
            End Set
        End Property

        Public Property NewHeat60Hz() As ModelAbilityEntity
            Get
                Return _newHeat60Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _newHeat60Hz = value
            End Set
        End Property

        ''' <summary>
        ''' Example: when a caller sets Frequency to 60 on a model read with only NewHeat50Hz,
        ''' NewHeat returns the unset 60 Hz field, which is Nothing.
        ''' </summary>
        <XmlIgnore()> _
        Public ReadOnly Property NewHeat() As ModelAbilityEntity
            Get
                If Frequency = 50 Then
                    Return _newHeat50Hz
                Else
                    Return _newHeat60Hz
                End If
            End Get
        End Property

        ''' <summary>
        ''' The old-version entries mirror the new ones one to one, and OldCool and OldHeat apply
        ''' the same Frequency choice.
        ''' </summary>
        Public Property OldCool50Hz() As ModelAbilityEntity
            Get
                Return _oldCool50Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _oldCool50Hz = value
            End Set
        End Property

        Public Property OldCool60Hz() As ModelAbilityEntity
            Get
                Return _oldCool60Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _oldCool60Hz = value
            End Set
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property OldCool() As ModelAbilityEntity
            Get
                If Frequency = 50 Then
                    Return _oldCool50Hz
                Else
                    Return _oldCool60Hz
                End If
            End Get
        End Property

        ''' <summary>
        ''' Likewise, only these heating entries decide IsOldModel.
        ''' </summary>
        Public Property OldHeat50Hz() As ModelAbilityEntity
            Get
                Return _oldHeat50Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _oldHeat50Hz = value
            End Set
        End Property

        Public Property OldHeat60Hz() As ModelAbilityEntity
            Get
                Return _oldHeat60Hz
            End Get
            Set(ByVal value As ModelAbilityEntity)
                _oldHeat60Hz = value
            End Set
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property OldHeat() As ModelAbilityEntity
            Get
                If Frequency = 50 Then
                    Return _oldHeat50Hz
                Else
                    Return _oldHeat60Hz
                End If
            End Get
        End Property

        ''' <summary>
        ''' The result is Integer 0 or 1, not Boolean. Only NormalCapacity is tested, so an entry
        ''' with capacity 0 but nonzero consumption still gives 0; 2.8 gives 1, and so does -1.
        ''' </summary>
        <XmlIgnore()> _
        Public ReadOnly Property IsNewModel() As Integer
            Get
                ' Returns 1 when a new version exists and 0 when its heating NormalCapacity is
                ' zero. NewHeat for the current Frequency must not be Nothing.
                If Me.NewHeat.NormalCapacity = 0 Then
                    Return 0
                End If
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' This reads OldHeat, so the same Frequency choice applies: at 50 only OldHeat50Hz is
        ''' consulted.
        ''' </summary>
        <XmlIgnore()> _
        Public ReadOnly Property IsOldModel() As Integer
            Get
                ' Same rule for the old version: OldHeat for the current Frequency must not be
                ' Nothing.
                If Me.OldHeat.NormalCapacity = 0 Then
                    Return 0
                End If
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Only Frequency is set here. Both names and every ability entry stay Nothing, so a new
        ''' ModelEntity cannot answer IsNewModel or IsOldModel until its heating entries are
        ''' assigned.
        ''' </summary>
        Public Sub New()
            _frequency = 50
        End Sub
    End Class
End Namespace
