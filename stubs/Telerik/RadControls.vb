' Stand-in for Telerik UI for WinForms (a commercial library that no registry here serves): the
' members that DictaPlayer's forms call, built on System.Windows.Forms so that each control shows,
' binds and raises its events.

Namespace Telerik.WinControls.Enumerations
    Public Enum WaitingBarStyles
        DotsLine
    End Enum

    Public Enum TickStyles
        TopLeft = TickStyle.TopLeft
    End Enum
End Namespace

Namespace Telerik.WinControls
    ''' <summary>An item shown inside another control; here a button.</summary>
    Public Class RadItem
        Inherits Button

        ''' <summary>
        ''' In Telerik, RadItem is an element drawn inside a RadControl, not a Windows control. Here
        ''' it is a Button, so it gets its own window and is added to the owner's Controls.
        ''' </summary>
        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property
    End Class

    Public Class RootRadElement
        ''' <summary>Rounded window shapes are not drawn here; the setting is kept.</summary>
        Public Property ApplyShapeToControl As Boolean
    End Class
End Namespace

Namespace Telerik.WinControls.UI
    Public Class RadForm
        Inherits Form
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New Telerik.WinControls.RootRadElement

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize

        Public Sub New()
            AutoSize = True
        End Sub

        Public Property TextAlignment As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(value As ContentAlignment)
                TextAlign = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadButtonElement
        Inherits Telerik.WinControls.RadItem
    End Class

    Public Class RadGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Property HeaderText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A track bar whose bounds and value are Singles.</summary>
    Public Class RadTrackBar
        Inherits TrackBar

        Public Shadows Property Maximum As Single
            Get
                Return MyBase.Maximum
            End Get
            Set(value As Single)
                ' Telerik's RadTrackBar keeps Single values. Here CInt rounds them to whole
                ' numbers (2.5 becomes 2, 3.5 becomes 4), so fractional positions are lost.
                MyBase.Maximum = CInt(value)
            End Set
        End Property

        Public Shadows Property Value As Single
            Get
                Return MyBase.Value
            End Get
            Set(value As Single)
                MyBase.Value = CInt(value)
            End Set
        End Property

        Public Property LargeTickFrequency As Integer
            Get
                Return TickFrequency
            End Get
            Set(value As Integer)
                TickFrequency = value
            End Set
        End Property

        Public Shadows Property TickStyle As Telerik.WinControls.Enumerations.TickStyles
            Get
                Return MyBase.TickStyle
            End Get
            Set(value As Telerik.WinControls.Enumerations.TickStyles)
                MyBase.TickStyle = value
            End Set
        End Property
    End Class

    Public Class RadSpinEditor
        Inherits NumericUpDown

        Public Property NullableValue As Decimal?
            Get
                Return Value
            End Get
            Set(value As Decimal?)
                If value.HasValue Then Me.Value = value.Value
            End Set
        End Property
    End Class

    Public Class AutoCompleteAppendHelper
        Private ReadOnly _Owner As RadDropDownList

        Friend Sub New(Owner As RadDropDownList)
            _Owner = Owner
        End Sub

        ''' <summary>Only the list's items can be chosen or typed.</summary>
        Public Property LimitToList As Boolean
            Get
                Return _Owner.DropDownStyle = ComboBoxStyle.DropDownList
            End Get
            Set(value As Boolean)
                _Owner.DropDownStyle = If(value, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
    End Class

    Public Class RadDropDownListElement
        Public ReadOnly Property AutoCompleteAppend As AutoCompleteAppendHelper

        Friend Sub New(Owner As RadDropDownList)
            AutoCompleteAppend = New AutoCompleteAppendHelper(Owner)
        End Sub
    End Class

    Public Class RadDropDownList
        Inherits ComboBox
        Implements ISupportInitialize

        Public ReadOnly Property DropDownListElement As RadDropDownListElement

        Public Sub New()
            DropDownListElement = New RadDropDownListElement(Me)
            AutoCompleteSource = AutoCompleteSource.ListItems
        End Sub

        ''' <summary>The list opens without animation here; the setting is kept.</summary>
        Public Property DropDownAnimationEnabled As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadItemCollection
        Private ReadOnly _Owner As Control

        Friend Sub New(Owner As Control)
            _Owner = Owner
        End Sub

        ''' <summary>Shows each item as a button at the right end of the owner.</summary>
        Public Sub AddRange(Items As Telerik.WinControls.RadItem())
            For Each Item In Items
                Item.Dock = DockStyle.Right
                Item.Width = 28
                _Owner.Controls.Add(Item)
                Item.BringToFront()
            Next
        End Sub
    End Class

    ''' <summary>A text box with buttons at its right end.</summary>
    Public Class RadButtonTextBox
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _Box As New TextBox With {.Dock = DockStyle.Fill}
        Public ReadOnly Property RightButtonItems As RadItemCollection

        Public Sub New()
            RightButtonItems = New RadItemCollection(Me)
            Controls.Add(_Box)
            AddHandler _Box.KeyUp, Sub(sender, e) OnKeyUp(e)
        End Sub

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return _Box.Text
            End Get
            Set(value As String)
                _Box.Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class DotsLineWaitingBarIndicatorElement
        Public Property Name As String
    End Class

    ''' <summary>A line of dots that runs across the bar once StartWaiting is called.</summary>
    Public Class RadWaitingBar
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _Timer As New Timer With {.Interval = 50}
        Private _Offset As Integer

        Public ReadOnly Property WaitingIndicators As New List(Of DotsLineWaitingBarIndicatorElement)
        Public Property WaitingStyle As Telerik.WinControls.Enumerations.WaitingBarStyles

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub StartWaiting()
            _Timer.Start()
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs) Handles _Timer.Tick
            _Offset = (_Offset + 4) Mod Math.Max(1, Width)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not _Timer.Enabled Then Return
            For Dot = 0 To 4
                e.Graphics.FillEllipse(Brushes.SteelBlue, (_Offset + Dot * 12) Mod Math.Max(1, Width), 0, Height, Height)
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _Timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
