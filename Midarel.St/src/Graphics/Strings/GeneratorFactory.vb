' Picks the string generator that matches a unit's data type and hands it the unit, its draw item
' and option settings taken from one Settings object.
Namespace Graphics.Strings
    Public Class GeneratorFactory

        ''' <summary>
        ''' 文字列ジェネレータ
        ''' </summary>
        Public Function Create(unit As Midarel.St.Entity.IUnit, drawItem As DrawItemEntity, settings As Midarel.Entity.Settings) As AbstractStringsGenerator

            ' Outdoor, indoor, FS unit and dummy generators receive the three option entities
            ' unpacked here, while the joint generator receives the whole settings object and
            ' unpacks them itself.
            Select Case unit.UnitDataType
                Case DataType.Outdoor
                    Return New OutdoorStringsGenerator(settings.OptionSetting.View, settings.OptionSetting.Output,
                                                       settings.OptionSetting.Specify, unit, drawItem)

                Case DataType.Indoor
                    Return New IndoorStringsGenerator(settings.OptionSetting.View, settings.OptionSetting.Output,
                                                      settings.OptionSetting.Specify, unit, drawItem)

                Case DataType.Joint
                    Return New JointStringsGenerator(settings, unit, drawItem)

                Case DataType.FSUnit
                    Return New FSUnitStringsGenerator(settings.OptionSetting.View, settings.OptionSetting.Output,
                                                      settings.OptionSetting.Specify, unit, drawItem)
                Case DataType.Dummy
                    Return New DummyStringsGenerator(settings.OptionSetting.View, settings.OptionSetting.Output,
                                                         settings.OptionSetting.Specify, unit, drawItem)

                Case Else
                    ' Any other data type yields Nothing instead of an exception, so callers must
                    ' check the result before calling Generate.
                    Return Nothing
            End Select

        End Function

    End Class
End Namespace
