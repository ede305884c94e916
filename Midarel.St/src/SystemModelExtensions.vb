' Derives a BmsType and an image file path from a SystemModel.
Option Strict On
Imports Midarel.Entity

Public Module SystemModelExtensions

    ''' <summary>
    ''' システム名に対応するBmsTypeを返します。
    ''' </summary>
    ''' <returns>BmsType</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetBmsType(ByVal self As SystemModel) As BmsType

        ' A new BmsType on each call, built from the model's system type, server type and group
        ' number.
        Return New BmsType(self.SystemType, self.ServerType, self.GroupNo)

    End Function


    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetImagePath(ByVal self As SystemModel, ByVal imageDirectory As String, ByVal imageFormat As ImageFormat) As String
        Dim filename As String
        ' Bitmap selects the Image file name and every other format the Metafile name, joined to
        ' imageDirectory by Path.Combine.
        If imageFormat = ImageFormat.Bitmap Then
            filename = self.Image
        Else
            filename = self.Metafile
        End If
        Return System.IO.Path.Combine(imageDirectory, filename)
    End Function

End Module
