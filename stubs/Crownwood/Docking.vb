' Stands in for the Crownwood.Magic.Docking docking library (DockingManager, Content,
' ContentCollection, WindowContent, State): plain docking of a panel at an edge of the host
' form, with a splitter, a title bar with a close button, and the panel's visibility.

Namespace Crownwood.Magic.Docking

    ''' <summary>
    ''' Where a docked window sits in the host.
    ''' </summary>
    Public Enum State
        DockBottom
    End Enum

    ''' <summary>
    ''' A control handed to the docking manager, with its title and buttons.
    ''' </summary>
    Public Class Content

        Private _fullTitle As String
        Friend Window As WindowContent

        Friend Sub New(ByVal control As Control, ByVal title As String)
            Me.Control = control
            _fullTitle = title
        End Sub

        Public ReadOnly Property Control As Control
        ''' <summary>
        ''' Whether the content is docked rather than floating; only docking is offered here.
        ''' </summary>
        Public Property Docked As Boolean
        ''' <summary>
        ''' Whether the title bar offers a button that closes (hides) the content.
        ''' </summary>
        Public Property CloseButton As Boolean
        ''' <summary>
        ''' Whether the title bar offers a button that hides the content.
        ''' </summary>
        Public Property HideButton As Boolean

        ''' <summary>
        ''' True while the content is shown in its window.
        ''' </summary>
        Public Property Visible As Boolean

        ''' <summary>
        ''' The title shown in the window's title bar.
        ''' </summary>
        Public Property FullTitle As String
            Get
                Return _fullTitle
            End Get
            Set(ByVal value As String)
                _fullTitle = value
                If Window IsNot Nothing Then Window.TitleLabel.Text = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The contents a docking manager knows.
    ''' </summary>
    Public Class ContentCollection
        Inherits List(Of Content)

        ''' <summary>
        ''' Adds a content for control with a title; the image list and index are not shown.
        ''' </summary>
        Public Overloads Function Add(ByVal control As Control, ByVal title As String, ByVal imageList As ImageList, ByVal imageIndex As Integer) As Content
            Dim content As New Content(control, title)
            Add(content)
            Return content
        End Function

    End Class

    ''' <summary>
    ''' The docked window around a content: a title bar over the content's control, with a
    ''' splitter to resize it.
    ''' </summary>
    Public Class WindowContent
        Inherits Panel

        Private _state As State
        Private ReadOnly _content As Content
        Friend ReadOnly TitleLabel As New Label()
        Friend ReadOnly Splitter As New Splitter()

        Friend Sub New(ByVal content As Content, ByVal state As State)
            _content = content
            content.Window = Me
            Height = content.Control.Height + 18
            Dim titleBar As New Panel() With {.Dock = DockStyle.Top, .Height = 18}
            TitleLabel.Dock = DockStyle.Fill
            TitleLabel.Text = content.FullTitle
            titleBar.Controls.Add(TitleLabel)
            If content.CloseButton Or content.HideButton Then
                Dim closeButton As New Button() With {.Text = "x", .Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat}
                AddHandler closeButton.Click, Sub() ShowContent(False)
                titleBar.Controls.Add(closeButton)
            End If
            content.Control.Dock = DockStyle.Fill
            Controls.Add(content.Control)
            Controls.Add(titleBar)
            Me.State = state
        End Sub

        ''' <summary>
        ''' The edge the window is docked to.
        ''' </summary>
        Public Property State As State
            Get
                Return _state
            End Get
            Set(ByVal value As State)
                _state = value
                Dock = DockStyle.Bottom
                Splitter.Dock = DockStyle.Bottom
            End Set
        End Property

        ''' <summary>
        ''' Shows or hides the window and its splitter. Content.Visible changes first, so handlers
        ''' of the control's VisibleChanged already read the new state.
        ''' </summary>
        Friend Sub ShowContent(ByVal show As Boolean)
            _content.Visible = show
            If show Then
                Visible = True
                Splitter.Visible = True
                _content.Control.Visible = True
            Else
                _content.Control.Visible = False
                Visible = False
                Splitter.Visible = False
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Docks contents at the edges of a host control.
    ''' </summary>
    Public Class DockingManager

        Private ReadOnly _host As Control
        Private _outerControl As Control

        ''' <summary>
        ''' Creates a manager that docks contents in host (usually the form).
        ''' </summary>
        Public Sub New(ByVal host As Control)
            _host = host
        End Sub

        Public ReadOnly Property Contents As New ContentCollection()

        ''' <summary>
        ''' A docked control of the host that docked windows must stay inside of, so that they do
        ''' not cover it. Docked windows are moved in front of it in the z-order.
        ''' </summary>
        Public Property OuterControl As Control
            Get
                Return _outerControl
            End Get
            Set(ByVal value As Control)
                _outerControl = value
                For Each content As Content In Contents
                    If content.Window IsNot Nothing Then PlaceWindow(content.Window)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Docks content in a new window in the given state and shows it.
        ''' </summary>
        Public Function AddContentWithState(ByVal content As Content, ByVal state As State) As WindowContent
            If Not Contents.Contains(content) Then Contents.Add(content)
            Dim window As New WindowContent(content, state)
            _host.Controls.Add(window)
            _host.Controls.Add(window.Splitter)
            PlaceWindow(window)
            window.ShowContent(True)
            Return window
        End Function

        ''' <summary>
        ''' Shows content again after it was closed; a content not yet docked is docked at the bottom.
        ''' </summary>
        Public Sub ShowContent(ByVal content As Content)
            If content.Window Is Nothing Then
                AddContentWithState(content, State.DockBottom)
            Else
                content.Window.ShowContent(True)
            End If
        End Sub

        ''' <summary>
        ''' Windows Forms docks the controls furthest back first, so the window goes just in front
        ''' of the outer control and its splitter just in front of the window.
        ''' </summary>
        Private Sub PlaceWindow(ByVal window As WindowContent)
            Dim list As Control.ControlCollection = _host.Controls
            If _outerControl IsNot Nothing AndAlso list.Contains(_outerControl) Then
                list.SetChildIndex(window, 0)
                list.SetChildIndex(window, list.GetChildIndex(_outerControl) - 1)
            End If
            list.SetChildIndex(window.Splitter, 0)
            list.SetChildIndex(window.Splitter, list.GetChildIndex(window) - 1)
        End Sub

    End Class

End Namespace
