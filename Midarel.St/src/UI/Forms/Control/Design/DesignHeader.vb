Namespace UI.Forms.Control.Design

    ''' <summary>
    ''' Header values of one print-layout file. A new instance carries the fixed file identifier and
    ''' version, with every text field empty and every size zero. Setters store values as given with
    ''' no range checks, so Col and Row work from whatever was last assigned.
    ''' </summary>
    Public Class DesignHeader

        ''' <summary>
        ''' 设计文件标识
        ''' </summary>
        Private Const DESIGN_FILEID As String = "VALRIVIA"

        ''' <summary>
        ''' 设计文件版本
        ''' </summary>
        Private Const DESIGN_VERSION As String = "100"


        ''' <summary>
        ''' 设计文件头 - 文件标识
        ''' </summary>
        Private _fileID As String = DESIGN_FILEID

        ''' <summary>
        ''' 设计文件头 - 文件版本
        ''' </summary>
        Private _version As String = DESIGN_VERSION

        ''' <summary>
        ''' 设计文件头 - 品名
        ''' </summary>
        Private _article As String = String.Empty


        ''' <summary>
        ''' 设计文件头 - 规格
        ''' </summary>
        Private _designID As String = String.Empty

        ''' <summary>
        ''' 设计文件头 - 材料
        ''' </summary>
        Private _designMemo As String = String.Empty

        ''' <summary>
        ''' 设计文件头 - 类型(LABEL,INSERT,TAG)
        ''' </summary>
        Private _designSize As String = String.Empty

        ''' <summary>
        ''' 设计文件头 - 纸张宽度
        ''' </summary>
        Private _paperWidth As Single = 0.0F


        ''' <summary>
        ''' 设计文件头 - 纸张高度
        ''' </summary>
        Private _paperHeight As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签宽度
        ''' </summary>
        Private _labelWidth As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签高度
        ''' </summary>
        Private _labelHeight As Single = 0.0F


        ''' <summary>
        ''' 设计文件头 - 标签顶边距
        ''' </summary>
        Private _spaceTop As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签左边距
        ''' </summary>
        Private _spaceLeft As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签右边距
        ''' </summary>
        Private _spaceRight As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签底边距
        ''' </summary>
        Private _spaceBottom As Single = 0.0F


        ''' <summary>
        ''' 设计文件头 - 标签纵向之间的距离
        ''' </summary>
        Private _spaceTopMargin As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 标签横向之间的距离
        ''' </summary>
        Private _spaceLeftMargin As Single = 0.0F

        ''' <summary>
        ''' 设计文件头 - 文件标识
        ''' </summary>
        Public Property FileID() As String
            Get
                Return Me._fileID
            End Get
            Set(ByVal val As String)
                Me._fileID = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 文件版本
        ''' </summary>
        Public Property Version() As String
            Get
                Return Me._version
            End Get
            Set(ByVal val As String)
                Me._version = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 品名
        ''' </summary>
        Public Property Article() As String
            Get
                Return Me._article
            End Get
            Set(ByVal val As String)
                Me._article = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 规格
        ''' </summary>
        Public Property DesignID() As String
            Get
                Return Me._designID
            End Get
            Set(ByVal val As String)
                Me._designID = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 材料
        ''' </summary>
        Public Property DesignMemo() As String
            Get
                Return Me._designMemo
            End Get
            Set(ByVal val As String)
                Me._designMemo = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 类型(LABEL,INSERT,TAG)
        ''' </summary>
        Public Property DesignSize() As String
            Get
                Return Me._designSize
            End Get
            Set(ByVal val As String)
                Me._designSize = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 纸张宽度
        ''' </summary>
        Public Property PaperWidth() As Single
            Get
                Return Me._paperWidth
            End Get
            Set(ByVal val As Single)
                Me._paperWidth = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 纸张高度
        ''' </summary>
        Public Property PaperHeight() As Single
            Get
                Return Me._paperHeight
            End Get
            Set(ByVal val As Single)
                Me._paperHeight = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签宽度
        ''' </summary>
        Public Property LabelWidth() As Single
            Get
                Return Me._labelWidth
            End Get
            Set(ByVal val As Single)
                Me._labelWidth = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签高度
        ''' </summary>
        Public Property LabelHeight() As Single
            Get
                Return Me._labelHeight
            End Get
            Set(ByVal val As Single)
                Me._labelHeight = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签顶边距
        ''' </summary>
        Public Property SpaceTop() As Single
            Get
                Return Me._spaceTop
            End Get
            Set(ByVal val As Single)
                Me._spaceTop = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签左边距
        ''' </summary>
        Public Property SpaceLeft() As Single
            Get
                Return Me._spaceLeft
            End Get
            Set(ByVal val As Single)
                Me._spaceLeft = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签右边距
        ''' </summary>
        Public Property SpaceRight() As Single
            Get
                Return Me._spaceRight
            End Get
            Set(ByVal val As Single)
                Me._spaceRight = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签底边距
        ''' </summary>
        Public Property SpaceBottom() As Single
            Get
                Return Me._spaceBottom
            End Get
            Set(ByVal val As Single)
                Me._spaceBottom = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签纵向之间的距离
        ''' </summary>
        Public Property SpaceTopMargin() As Single
            Get
                Return Me._spaceTopMargin
            End Get
            Set(ByVal val As Single)
                Me._spaceTopMargin = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签横向之间的距离
        ''' </summary>
        Public Property SpaceLeftMargin() As Single
            Get
                Return Me._spaceLeftMargin
            End Get
            Set(ByVal val As Single)
                Me._spaceLeftMargin = val
            End Set
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签列数
        ''' </summary>
        Public ReadOnly Property Col() As Integer
            Get
                ' A zero paper width skips the block, and the property returns the Integer default
                ' of 0. CInt rounds to the nearest whole number, with halves going to the even
                ' one, rather than truncating, so the first count can be one more than fits.
                ' Example: paper 210 with left and right space of 5 each and label 57 gives a
                ' usable width of 200; 200 / 57 ≈ 3.51, and CInt gives 4. A zero label width with
                ' a nonzero paper width gives an infinite or NaN quotient, and CInt then throws
                ' OverflowException.
                If Me._paperWidth <> 0 Then
                    '横向标签数量
                    Dim colCount As Integer = CInt((Me._paperWidth - (Me._spaceLeft + Me._spaceRight)) / Me._labelWidth)
                    '如果标签最后一个坐标大于(每个标签宽度加上边距*数量>纸张宽度-边距)
                    While colCount > 0 AndAlso Me._spaceLeftMargin * (colCount - 1) + Me._labelWidth * colCount > Me._paperWidth - (Me._spaceLeft + Me._spaceRight)
                        ' Continuing the example with a horizontal gap of 10: 10 * 3 + 57 * 4 = 258
                        ' exceeds 200, so the count drops to 3. The count steps back until the
                        ' labels and the gaps between them fit.
                        colCount = colCount - 1
                    End While
                    Return colCount
                End If
            End Get
        End Property

        ''' <summary>
        ''' 设计文件头 - 标签行数
        ''' </summary>
        Public ReadOnly Property Row() As Integer
            Get
                ' Same rules as Col on the vertical axis. A zero paper height returns 0, CInt
                ' rounds rather than truncates, and a zero label height makes the conversion throw
                ' OverflowException.
                If Me._paperHeight <> 0 Then
                    '纵向标签数量
                    Dim rowCount As Integer = CInt((Me._paperHeight - (Me._spaceTop + Me._spaceBottom)) / Me._labelHeight)
                    ' Example: paper 297 with top and bottom space of 10 each, label 50 and
                    ' vertical gap 5. Then 277 / 50 = 5.54 and CInt gives 6; 25 + 300 = 325 exceeds
                    ' 277, so the count becomes 5.
                    While rowCount > 0 AndAlso Me._spaceTopMargin * (rowCount - 1) + Me._labelHeight * rowCount > Me._paperHeight - (Me._spaceTop + Me._spaceBottom)
                        rowCount = rowCount - 1
                    End While
                    Return rowCount
                End If
            End Get
        End Property

    End Class

End Namespace
