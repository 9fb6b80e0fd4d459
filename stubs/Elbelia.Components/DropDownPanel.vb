' Stand-in for the maker's drop-down panel component (not shipped): a header with a check box and
' a title over an inner panel, which is shown while the box is checked.
Namespace DropDownPanel

    Public Class DropDownPanel
        Inherits Panel

        Private ReadOnly header As New CheckBox With {.Dock = DockStyle.Top, .Height = 25, .Padding = New Padding(4, 0, 0, 0)}
        Private ReadOnly content As New Panel With {.Dock = DockStyle.Top}

        Public Event CheckedChanged As EventHandler

        Public Sub New()
            Controls.Add(content)
            Controls.Add(header)
            AddHandler header.CheckedChanged, Sub(sender, e)
                                                  content.Visible = header.Checked
                                                  RaiseEvent CheckedChanged(Me, EventArgs.Empty)
                                              End Sub
            content.Visible = False
        End Sub

        ''' <summary>
        ''' The inner panel that holds the designer's controls.
        ''' </summary>
        Public ReadOnly Property DropDownPanel As Panel
            Get
                Return content
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return header.Checked
            End Get
            Set(ByVal value As Boolean)
                header.Checked = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return header.Text
            End Get
            Set(ByVal value As String)
                header.Text = value
            End Set
        End Property

        Public Property TopBackgroundColor As Color
            Get
                Return header.BackColor
            End Get
            Set(ByVal value As Color)
                header.BackColor = value
            End Set
        End Property
    End Class

End Namespace
