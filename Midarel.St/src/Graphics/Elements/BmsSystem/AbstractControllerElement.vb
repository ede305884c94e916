' Lays out central-controller image slots for BMS system diagrams so that derived elements can
' draw them. CreatePosition takes a line number and that line's outdoors. It first measures each
' available controller type's image with GetImageSize. It then walks the outdoors, the controller
' types and their settings, giving every setting connected to one of those outdoors one slot, left
' to right. Each slot goes into the shared Positions multimap, keyed by the controller type as
' Integer. Derived classes read Positions, OutdoorPositions and LocalServerPosition to draw images
' and wiring.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity
Imports Midarel.St.Collections
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Common.Utilities

Namespace Graphics.Elements.BmsSystem

    Public MustInherit Class AbstractControllerElement
        Inherits BmsSystemElement

        ''' <summary>
        ''' The initial empty collection is replaced by the constructor argument.
        ''' </summary>
        Private _outdoorPositions As New ImagePositionCollection
        ''' <summary>
        ''' CreatePosition fills this with one key per controller type and one entry per placed
        ''' setting.
        ''' </summary>
        Private _positions As New ImagePositionMultiMap
        Private _localServerPosition As ImagePositionEntity
        ''' <summary>
        ''' Half a grid cell, which is 72 with a GridSize of 144; used to shift connection lines to
        ''' cell midpoints.
        ''' </summary>
        Protected ReadOnly Offset As Integer = Convert.ToInt32(Constant.GridSize / 2)


        Protected ReadOnly Property OutdoorPositions As ImagePositionCollection
            Get
                Return _outdoorPositions
            End Get
        End Property

        Public Property Positions As ImagePositionMultiMap
            Get
                Return _positions
            End Get
            Set(ByVal value As ImagePositionMultiMap)
                _positions = value
            End Set
        End Property

        Protected ReadOnly Property LocalServerPosition As ImagePositionEntity
            Get
                Return _localServerPosition
            End Get
        End Property


        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal outdoorPositions As ImagePositionCollection, _
                       ByVal localServerPosition As ImagePositionEntity)
            MyBase.New(baseGraphics)
            _outdoorPositions = outdoorPositions
            _localServerPosition = localServerPosition
        End Sub


        ''' <summary>
        ''' Row depends only on the parity of lineNo and page on its half, so two lines share a
        ''' page: lineNo 0 gives row 3 on page 0, lineNo 1 gives row 7 on page 0, and lineNo 2 gives
        ''' row 3 on page 1.
        ''' </summary>
        Public Sub CreatePosition(ByVal lineNo As Integer, ByVal outdoors() As OutdoorDetails)
            Dim imageSizeDictionary As Dictionary(Of ControllerType, Size) = GetImageSize()
            ' Records the setting numbers already placed for each type, so a controller connected
            ' to several outdoors of the line gets only one slot.
            Dim addedList As GenericMultiMap(Of ControllerType, Integer) = GetRemoconNo()

            ' Convert.ToInt32 rounds halves to even, so the base column 4.5 becomes 4.
            Dim column As Integer = Convert.ToInt32(Constant.RemoteControllerBasePosition.Column)
            Dim row As Integer = (lineNo Mod 2) * 4 + 3

            For Each outdoor As OutdoorDetails In outdoors
                For Each controller As ControllerType In GetCentralControllerTypes()
                    For Each setting As ControllerSettingEntity In GetControllerSetting(controller)
                        ' Skips settings that are not wired to this outdoor or that already have a
                        ' slot.
                        If (setting.IsConnected(outdoor.No) = False) OrElse _
                           (addedList(controller).Contains(setting.No)) Then
                            Continue For
                        End If

                        addedList.Add(controller, setting.No)

                        Dim pos As New ImagePositionEntity
                        pos.No = setting.No
                        pos.Column = column
                        pos.Row = row
                        pos.Page = lineNo \ 2
                        ' Centres the image horizontally on the column's grid line and puts its
                        ' bottom on the bottom of the row cell. For example, column 4, row 3 and a
                        ' 100 by 60 image give X = 576 - 50 = 526 and Y = 432 + 144 - 60 = 516.
                        pos.X = Constant.GridSize * column - Convert.ToInt32(imageSizeDictionary(controller).Width / 2)
                        pos.Y = Constant.GridSize * row + Constant.GridSize - imageSizeDictionary(controller).Height
                        pos.Width = imageSizeDictionary(controller).Width
                        pos.Height = imageSizeDictionary(controller).Height
                        Positions.Add(CInt(controller), pos)

                        ' The column keeps growing across all outdoors and types of the line, so
                        ' slots within a line never overlap.
                        column += 1
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Reads each image file once to get its size; a type with no controller model gets no
        ''' entry.
        ''' </summary>
        Private Function GetImageSize() As Dictionary(Of ControllerType, Size)
            Dim table As New Dictionary(Of ControllerType, Size)

            For Each controller As ControllerType In GetCentralControllerTypes()
                Dim model As ControllerModel = Me.Equipment.GetControllerModel(CInt(controller))
                If (model Is Nothing) Then
                    Continue For
                End If

                Dim imagePath As String = IO.Path.Combine(ImageDirectory, If(Me.ImageFormat = ImageFormats.Raster, model.Image, model.Metafile))
                Using reader As New ImageReader(imagePath)
                    Dim unitImage As Image = reader.ReadImage
                    table.Add(controller, New Size(unitImage.Width, unitImage.Height))
                End Using
            Next

            Return table
        End Function

        ''' <summary>
        ''' Seeds each type that has a controller model with the value 0, so that later lookups by
        ''' type find an entry to test.
        ''' </summary>
        Private Function GetRemoconNo() As GenericMultiMap(Of ControllerType, Integer)
            Dim result As New GenericMultiMap(Of ControllerType, Integer)

            For Each controller As ControllerType In GetCentralControllerTypes()
                Dim model As ControllerModel = Me.Equipment.GetControllerModel(CInt(controller))
                If (model Is Nothing) Then
                    Continue For
                End If

                result.Add(controller, 0)
            Next

            Return result
        End Function

        ''' <summary>
        ''' Maps a type to its settings collection and gives Nothing for any other type. Compliant
        ''' is mapped here, although GetCentralControllerTypes never yields it.
        ''' </summary>
        Protected Function GetControllerSetting(ByVal controller As ControllerType) As ControllerSettingCollection
            Select Case controller
                Case ControllerType.Central
                    Return Settings.CentralControllerSetting.CentralSettings

                Case ControllerType.Compliant
                    Return Settings.CentralControllerSetting.CompliantSettings

                Case ControllerType.OnOff
                    Return Settings.CentralControllerSetting.OnOffSettings

                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Gives Nothing when the type has no settings collection; otherwise it returns whatever
        ''' GetEntity returns for the number.
        ''' </summary>
        Protected Function GetControllerSetting(ByVal controller As ControllerType, ByVal no As Integer) As ControllerSettingEntity
            Dim collection As ControllerSettingCollection = GetControllerSetting(controller)
            If (collection Is Nothing) Then
                Return Nothing
            End If

            Return collection.GetEntity(no)
        End Function

        ''' <summary>
        ''' Fixes both the set and the order of the types that get placed: Central first, then
        ''' OnOff, which sets the left-to-right order within each outdoor.
        ''' </summary>
        Private Function GetCentralControllerTypes() As IEnumerable(Of ControllerType)
            Return New ControllerType() {ControllerType.Central, ControllerType.OnOff}
        End Function
    End Class
End Namespace
