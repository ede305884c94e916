Imports Midarel.St.Entity
Imports Midarel.St.Graphics

Namespace UI.Forms.Control
''' <summary>
''' Callbacks from the drawing logic to its window. ChangePipeLength, ChangeFSUnit, GetTotal and
''' GetFreshAirTotal hand values back through their ByRef arguments.
''' </summary>
Public Interface IDrawWindow

    Sub ResizeGraphic()

    ''' <summary>
    ''' Besides the ByRef name and lengths, this returns a DialogResult that a caller can check
    ''' before using them; parentType is passed in only.
    ''' </summary>
    Function ChangePipeLength(ByVal parentType As DataType, ByRef name As String, _
            ByRef actual As Double, ByRef equivalent As Double) As DialogResult

    ''' <summary>
    ''' Only actual and equivalent are ByRef; height is passed in by value.
    ''' </summary>
    Function ChangeFSUnit(ByRef actual As Double, ByRef equivalent As Double, ByVal height As Double) As DialogResult

    Sub ShowChangeStatus(ByVal item As DrawItemEntity)

    Sub ShowEditOutdoorDialog(ByVal outdoorNo As Integer)

    ''' <summary>
    ''' Takes the indoor number together with its outdoor number.
    ''' </summary>
    Sub ShowEditIndoorDialog(ByVal indoorNo As Integer, ByVal outdoorNo As Integer)

    Sub BeginSheetUpdate()
    
    Sub EndSheetUpdate()
    
    Sub GetTotal(ByRef horsepower As Double, ByRef count As Integer)
    
    ''' <summary>
    ''' Unlike GetTotal, only height1 and height2 are ByRef here; the fresh-air horsepower and count
    ''' are passed in by value.
    ''' </summary>
    Sub GetFreshAirTotal(ByRef height1 As Double, ByRef height2 As Double, _
            ByVal freshAirTotalHP As Double, ByVal freshAirTotalCount As Integer)
    
    ''' <summary>
    ''' The rate is passed as a String, not a number.
    ''' </summary>
    Sub SetMaxSelectionRate(ByVal rate As String)

    Sub AddIndoorData(ByVal indoor As Midarel.Entity.IndoorSetting)

    Sub AfterCopy(ByVal outdoorDetail As OutdoorDetails)

End Interface
End Namespace
