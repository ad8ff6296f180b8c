''' <summary>
''' An exception that keeps the object that raised it. Its message is StrConcat of the parts, so
''' "\n" becomes a line break.
''' </summary>
Public Class XException
    Inherits Exception

    Public ReadOnly Property SenderObject As Object

    Private Sub New(SenderObject As Object, Message As String)
        MyBase.New(Message)
        Me.SenderObject = SenderObject
    End Sub

    ''' <summary>
    ''' XException.Sender(obj)(parts…) makes the exception for obj.
    ''' </summary>
    Public Shared Function Sender(SenderObject As Object) As Factory
        Return New Factory(SenderObject)
    End Function

    Public Class Factory
        Private ReadOnly _Sender As Object

        Friend Sub New(Sender As Object)
            _Sender = Sender
        End Sub

        Default Public ReadOnly Property Item(First As Object, ParamArray Rest As Object()) As XException
            Get
                Return New XException(_Sender, StrConcat(New Object() {First}.Concat(Rest).ToArray))
            End Get
        End Property
    End Class
End Class
