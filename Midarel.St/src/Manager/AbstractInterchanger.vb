' Base of a chain of settings fix-ups. Each interchanger optionally wraps an earlier one, and Fix
' runs the wrapped chain before its own FixParameter, so the innermost one applies first.
' Subclasses share helpers that test frequency and customer and load the matching equipment.
Imports MIDAREL.Entity
Imports MIDAREL.St.Manager

Namespace Manager
    Namespace Interchanger
        Public MustInherit Class AbstractInterchanger : Implements IInterchanger
            Private _baseInterchanger As IInterchanger
            Protected MustOverride Sub FixParameter(ByVal settings As Settings)

            Protected Sub New(ByVal baseInterchanger As IInterchanger)
                _baseInterchanger = baseInterchanger
            End Sub

            ''' <summary>
            ''' For New B(New A(Nothing)), Fix runs A.FixParameter and then B.FixParameter on the
            ''' same settings object.
            ''' </summary>
            Public Sub Fix(ByVal settings As Settings) Implements IInterchanger.Fix
                If (_baseInterchanger IsNot Nothing) Then _baseInterchanger.Fix(settings)
                FixParameter(settings)
            End Sub

            ''' <summary>
            ''' Configured means a nonzero frequency and a non-empty customer.
            ''' </summary>
            Protected Function IsConfiguredEquipment(ByVal settings As Settings) As Boolean
                Return (settings.Frequency <> 0) AndAlso Not String.IsNullOrEmpty(settings.Customer)
            End Function

            Protected Function GetEquipment(ByVal settings As Settings) As EquipmentEntity
                Dim eqManager As New EquipmentManager()
                Return eqManager.Read(settings.Frequency, settings.Customer)
            End Function

            ''' <summary>
            ''' Lists type names from innermost to outermost. A lone interchanger yields a leading
            ''' space, because the base string is empty.
            ''' </summary>
            Public Overrides Function ToString() As String
                Dim baseString As String = If(_baseInterchanger IsNot Nothing, _baseInterchanger.ToString, String.Empty)
                Return baseString + " " & MyBase.ToString
            End Function
        End Class
    End Namespace
End Namespace
