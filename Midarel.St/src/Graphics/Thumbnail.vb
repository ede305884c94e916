' Makes a scaled thumbnail image of a DesignDraw canvas and stores it beside the setting file.
' Save writes the image to the temp folder, and Definition then moves it over the final path, so
' Save must come first. Both paths use the setting file's base name and the outdoor number.
Imports System.Drawing
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics


Public Class Thumbnail

#Region " Fields "

    Private _outdoorNo As Int32
    Private _settingFilePath As String
    Private _designDraw As DesignDraw

#End Region

#Region " Constructors "

    Public Sub New(ByVal outdoorNo As Int32, ByVal settingFilePath As String, ByVal designDraw As DesignDraw)
        _outdoorNo = outdoorNo
        _settingFilePath = settingFilePath
        _designDraw = designDraw
    End Sub

#End Region

#Region " Overridable Methods "

    Public Function GetPath() As String
        Dim directory As String = IO.Path.GetDirectoryName(_settingFilePath)

        Return GetFullPath(directory)
    End Function

    Public Function GetTempPath() As String
        Dim directory As String = IO.Path.GetTempPath()

        Return GetFullPath(directory)
    End Function

    ''' <summary>
    ''' For a setting file named plant.dat and outdoor number 3, the file name is plant_3.thm.
    ''' </summary>
    Private Function GetFullPath(ByVal directory As String) As String
        Dim fileName As String = IO.Path.GetFileNameWithoutExtension(_settingFilePath)

        Return IO.Path.Combine(directory, String.Format("{0}_{1}.thm", fileName, _outdoorNo))
    End Function

    Public Sub Save()
        ' Int32.Parse throws when either app setting is missing or is not a number.
        Dim width As Int32 = Int32.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ThumbnailWidth"))
        Dim height As Int32 = Int32.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ThumbnailHeight"))

        Using designImage As Image = _designDraw.GetImage()

            Using bmp As New Bitmap(width, height)

                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.FillRectangle(Brushes.White, 0, 0, width, height)
                    ' The canvas image is scaled to the thumbnail width while keeping its aspect
                    ' ratio: width 200 and an image of 1000 by 1500 give h = 300. It is drawn 15
                    ' pixels down, and then the bottom 15 pixels are painted white over whatever
                    ' reaches there.
                    Dim h As Int32 = Convert.ToInt32((width / designImage.Width) * designImage.Height)
                    g.DrawImage(designImage, 0, 15, width, h)
                    g.FillRectangle(Brushes.White, 0, height - 15, width, height)
                End Using

                bmp.Save(GetTempPath())

            End Using

        End Using
    End Sub

    ''' <summary>
    ''' When no temp file exists, the final file is left as it is; otherwise the old final file is
    ''' deleted first so the move can take its name.
    ''' </summary>
    Public Sub Definition()
        If IO.File.Exists(GetTempPath()) Then
            IO.File.Delete(GetPath())
            IO.File.Move(GetTempPath(), GetPath())
        End If
    End Sub

#End Region

End Class


End Namespace
