Imports VALRIVIA.Framework

Namespace Entity

    ''' <summary>
    ''' 枠線エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BorderEntity
        Inherits AbstractEntity

        ''' <summary>
        ''' 上枠
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Top As New BorderDetailEntity

        ''' <summary>
        ''' 左枠
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Left As New BorderDetailEntity

        ''' <summary>
        ''' 右枠
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Right As New BorderDetailEntity

        ''' <summary>
        ''' 下枠
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Bottom As New BorderDetailEntity

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub
    End Class
End Namespace
