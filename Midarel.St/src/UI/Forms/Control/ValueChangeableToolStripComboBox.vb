' A tool-strip combo box that exposes the hosted ComboBox's data-binding members and its
' SelectedValueChanged event for use on tool strips and menus. Each property forwards to the inner
' ComboBox and throws InvalidOperationException when that control is absent. The designer
' attribute offers the item on ToolStrip, MenuStrip and ContextMenuStrip.
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Namespace UI.Forms.Control
    <ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip Or ToolStripItemDesignerAvailability.MenuStrip Or ToolStripItemDesignerAvailability.ContextMenuStrip)> Public Class ValueChangeableToolStripComboBox
        Inherits ToolStripComboBox

        ''' <summary>
        ''' Keeps its own list of subscribed handlers so that RaiseEvent on this item can call them.
        ''' The inner ComboBox keeps a separate list.
        ''' </summary>
        Private _selectedValueChanged As EventHandler

        Public Custom Event SelectedValueChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Each handler is recorded locally and also attached to the hosted ComboBox. A
                ' selection change in the control therefore calls it with the ComboBox, not this
                ' item, as sender.
                _selectedValueChanged = DirectCast([Delegate].Combine(_selectedValueChanged, value), EventHandler)
                AddHandler Me.ComboBox.SelectedValueChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                ' Removal must mirror the add on both lists, or the handler would keep firing from
                ' the ComboBox.
                _selectedValueChanged = DirectCast([Delegate].Remove(_selectedValueChanged, value), EventHandler)
                RemoveHandler Me.ComboBox.SelectedValueChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
                ' Raising from here calls only the local list and does not go through the
                ' ComboBox.
                If _selectedValueChanged IsNot Nothing Then
                    _selectedValueChanged.Invoke(sender, e)
                End If
            End RaiseEvent
        End Event

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The DefaultValue attributes let the designer skip serializing these properties while
        ''' they hold Nothing or an empty string.
        ''' </summary>
        <DefaultValue(GetType(Object), Nothing)> _
        Public Property DataSource() As Object
            Get
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Return Me.ComboBox.DataSource
            End Get
            Set(ByVal value As Object)
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Me.ComboBox.DataSource = value
            End Set
        End Property

        <DefaultValue("")> _
        Public Property DisplayMember() As String
            Get
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Return Me.ComboBox.DisplayMember
            End Get
            Set(ByVal value As String)
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Me.ComboBox.DisplayMember = value
            End Set
        End Property

        <DefaultValue("")> _
        Public Property ValueMember() As String
            Get
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Return Me.ComboBox.ValueMember
            End Get
            Set(ByVal value As String)
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Me.ComboBox.ValueMember = value
            End Set
        End Property

        ''' <summary>
        ''' Has no DefaultValue attribute, unlike the three properties above, but forwards to the
        ''' ComboBox in the same way.
        ''' </summary>
        Public Property SelectedValue As Object
            Get
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Return Me.ComboBox.SelectedValue
            End Get
            Set(ByVal value As Object)
                If (Me.ComboBox Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Me.ComboBox.SelectedValue = value
            End Set
        End Property
    End Class
End Namespace
