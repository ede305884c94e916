Imports System.Drawing.Printing
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Graphics

Namespace Document
    ''' <summary>
    ''' 図面出力 (PDF・DXF・Excel画像) に共通する処理です。
    ''' </summary>
    Friend Module DrawingExport

        ''' <summary>
        ''' 全室外機の配管図を作成し、出力前に位置の再計算と配管チェックを行ったデザインマネージャーを返します。
        ''' </summary>
        Public Function CreateDesignManager(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity) As DesignManager
            ' Sets the sheet counter on FrameGraphics back to 1 before any drawing is built, so
            ' numbering starts again for each new manager.
            FrameGraphics.No = 1
            Dim manager As New DesignManager(settings, equipment)
            Dim pipeController As New Controller.PipeController(settings, equipment)
            ' Runs once per outdoor setting, in list order. GetDrawObject is called only after
            ' Create for the same No, so it reads the drawing that was just built.
            For Each outdoor As Midarel.Entity.OutdoorSetting In settings.OutdoorSettings
                manager.Create(outdoor.No)
                Dim draw As DrawLineageEntity = manager.GetDrawObject(outdoor.No)
                ' Positions are rebuilt before CheckInfo, so the piping check works on
                ' recalculated coordinates. The rule-check option from the settings is passed
                ' through to it.
                draw.RebuildPosition()
                pipeController.CheckInfo(draw, settings.OptionSetting.Specify.PipingRuleCheck)
            Next
            Return manager
        End Function

        ''' <summary>
        ''' 室外機と出力名の組を返します。名称のない室外機には既定名を順に増やした名前を付けます。
        ''' </summary>
        Public Function GetOutdoorNames(ByVal settings As Midarel.Entity.Settings) As IList(Of KeyValuePair(Of Midarel.Entity.OutdoorSetting, String))
            Dim result As New List(Of KeyValuePair(Of Midarel.Entity.OutdoorSetting, String))
            ' Generated names chain: each unnamed unit gets IncrementString applied to the
            ' previous generated name, starting from DefaultOutdoorName. Named units keep their
            ' UnitName and do not advance format.
            Dim format As String = OptionStrings.DefaultOutdoorName
            For Each outdoor As Midarel.Entity.OutdoorSetting In settings.OutdoorSettings
                Dim name As String = outdoor.UnitName
                If String.IsNullOrEmpty(name) Then
                    format = StringUtils.IncrementString(format)
                    name = format
                End If
                result.Add(New KeyValuePair(Of Midarel.Entity.OutdoorSetting, String)(outdoor, name))
            Next
            Return result
        End Function

        ''' <summary>
        ''' 出力先フォルダを返します。既存ファイルのパスならそのフォルダを使います。
        ''' </summary>
        Public Function GetDirectory(ByVal filePath As String) As String
            ' A path naming an existing file yields its folder. Any other path is returned
            ' unchanged and treated as the folder, even if it does not exist.
            If IO.File.Exists(filePath) Then
                Return IO.Path.GetDirectoryName(filePath)
            End If
            Return filePath
        End Function

        ''' <summary>
        ''' 図枠 (FrameLine) の右端・下端の最大値を用紙サイズとして返します。
        ''' </summary>
        Public Function GetPageSize() As Size
            ' Starts at 0x0, so with no FrameLine entities the result is 0x0. Example: frames
            ' ending at 600x900 and 700x850 give 700x900.
            Dim paper As Size = Size.Empty
            Dim drawing As Entity.DrawingEntity = New Manager.DrawingManager().GetDrawing()
            For Each frameLine As Entity.DesignEntity In drawing.GetBlueprintCollection("FrameLine")
                If paper.Width < frameLine.Right Then paper.Width = frameLine.Right
                If paper.Height < frameLine.Bottom Then paper.Height = frameLine.Bottom
            Next
            Return paper
        End Function

        ''' <summary>
        ''' 書式に値を当てはめたファイル名を、使えない文字を置き換えて出力先フォルダに結合します。
        ''' </summary>
        Public Function GetDestination(ByVal directory As String, ByVal format As String, ByVal ParamArray values As Object()) As String
            ' The name is formatted first and then cleaned, so only the file name has characters
            ' replaced and the directory is kept as given. Example: "{0}_Piping_{1}.dxf" with
            ' "OU-1" and 1 gives "OU-1_Piping_1.dxf".
            Return IO.Path.Combine(directory, Util.PathUtils.ReplaseInvalidChars(String.Format(format, values)))
        End Function

        ''' <summary>
        ''' 画像を 1 ページずつ、余白内に縦横比を保って印刷するドキュメントを作成します。画像は印刷時に作られます。
        ''' </summary>
        Public Function CreatePrintDocument(ByVal title As String, ByVal pages As IEnumerable(Of System.Func(Of Image))) As PrintDocument
            Dim document As New PrintDocument() With {.DocumentName = title}
            ' Shared by both handlers. It is filled in BeginPrint, which PrintDocument raises
            ' before any PrintPage.
            Dim queue As Queue(Of System.Func(Of Image)) = Nothing
            AddHandler document.BeginPrint,
                Sub(sender, e)
                    ' Each printing (preview, then Print) numbers its sheets from 1 again.
                    FrameGraphics.No = 1
                    ' The queue is rebuilt from pages on every print run. Each image function is
                    ' invoked only when its page is printed.
                    queue = New Queue(Of System.Func(Of Image))(pages)
                End Sub
            AddHandler document.PrintPage,
                Sub(sender, e)
                    If queue.Count > 0 Then
                        ' Each page's image is disposed right after it is drawn.
                        Using image As Image = queue.Dequeue().Invoke()
                            ' A Nothing image leaves the sheet blank, but it still uses up one
                            ' page.
                            If image IsNot Nothing Then
                                Dim bounds As Rectangle = e.MarginBounds
                                ' The smaller ratio makes the image fit both margin width and
                                ' height, keeping its aspect ratio. Example: margins 700x1000 and
                                ' image 1400x1000 give min(0.5, 1.0) = 0.5, so 700x500 is drawn at
                                ' the top-left. Small images are enlarged the same way.
                                Dim scale As Single = Math.Min(CSng(bounds.Width / image.Width), CSng(bounds.Height / image.Height))
                                e.Graphics.DrawImage(image, bounds.X, bounds.Y, image.Width * scale, image.Height * scale)
                            End If
                        End Using
                    End If
                    ' Another page follows only while image functions remain in the queue.
                    e.HasMorePages = queue.Count > 0
                End Sub
            Return document
        End Function
    End Module
End Namespace
