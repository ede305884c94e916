' Holds the appearance settings for a cell: background and border colors, fill pattern, border
' index and style, merge and autofit flags, and a size. Instances can be shallow-copied and
' compared by value. Equals and GetHashCode read the same fields, so equal instances always hash
' alike and the type can be used as a dictionary key or set member.
Imports System.ComponentModel

Namespace Entity
    Public Class CellAppearanceEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IEquatable(Of CellAppearanceEntity)

        ''' <summary>
        ''' DefaultValue only tells designers and serializers which value counts as the default. The
        ''' starting value comes from the initializer, so the two must be kept in step if either
        ''' changes.
        ''' </summary>
        <DefaultValue("")>
        Public Property BackColor As String = ""
        Public Overloads Function Clone() As CellAppearanceEntity
            ' Depends on the base class's ShallowClone. The cast throws InvalidCastException if
            ' that method returns some other type.
            Return CType(Me.ShallowClone, CellAppearanceEntity)
        End Function
        <DefaultValue(-1)>
        Public Property FillPettern As Integer = -1
        <DefaultValue(0)>
        Public Property BorderIndex As Integer = 0
        <DefaultValue(0)>
        Public Property BorderStyle As Integer = 0
        <DefaultValue("")>
        Public Property BorderColor As String = ""
        <DefaultValue(False)>
        Public Property Merge As Boolean = False
        <DefaultValue(False)>
        Public Property ColumnAutofit As Boolean = False
        <DefaultValue(False)>
        Public Property RowAutofit As Boolean = False
        <DefaultValue(False)>
        Public Property CellAdjustment As Boolean = False

        '用于判断列宽，行高，图片是否为手动改变
        Public Property Size As Drawing.SizeF

        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is CellAppearanceEntity Then
                ' Routes to the typed overload so that both Equals entry points apply the same
                ' field comparison.
                Return Equals(CType(obj, CellAppearanceEntity))
            Else
                ' Nothing and objects of other types are never equal to an instance.
                Return False
            End If
        End Function

        Public Overloads Function Equals(other As CellAppearanceEntity) As Boolean Implements IEquatable(Of CellAppearanceEntity).Equals
            ' Only the Nothing check short-circuits. Inside the parentheses, And rather than
            ' AndAlso is used, so every field is compared even after a mismatch.
            Return Not other Is Nothing AndAlso
                         (Me.BackColor.Equals(other.BackColor) And
                         Me.FillPettern.Equals(other.FillPettern) And
                         Me.BorderIndex.Equals(other.BorderIndex) And
                         Me.BorderStyle.Equals(other.BorderStyle) And
                         Me.BorderColor.Equals(other.BorderColor) And
                         Me.ColumnAutofit.Equals(other.ColumnAutofit) And
                         Me.RowAutofit.Equals(other.RowAutofit) And
                         Me.CellAdjustment.Equals(other.CellAdjustment) And
                         Me.Size.Equals(other.Size))
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Combines the field hashes with XOR. Fields holding swapped values can collide, which
            ' only costs lookup speed because Equals makes the final decision. Any field added to
            ' or removed from Equals has to be mirrored here.
            Return Me.BackColor.GetHashCode Xor
                Me.FillPettern.GetHashCode Xor
                Me.BorderIndex.GetHashCode Xor
                Me.BorderStyle.GetHashCode Xor
                Me.BorderColor.GetHashCode Xor
                Me.ColumnAutofit.GetHashCode Xor
                Me.RowAutofit.GetHashCode Xor
                Me.CellAdjustment.GetHashCode Xor
                Me.Size.GetHashCode
        End Function
    End Class
End Namespace
