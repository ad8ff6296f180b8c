<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Player
    Inherits System.Windows.Forms.Control

    'Control überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If _Current IsNot Nothing Then
            ExecuteMCI("close", _ID)
            _Current = Nothing
        End If
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
                components = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Der Windows Form-Designer ist für die Arbeit mit ihm erforderlich.
    Private components As System.ComponentModel.IContainer

    'Er kann mit dem Windows Form-Designer bearbeitet werden.  
    'Die Bearbeitung mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
