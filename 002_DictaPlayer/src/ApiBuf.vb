Imports System.Text

''' <summary>
''' One shared buffer for API calls that return text. Its result must be read before the next call.
''' </summary>
Public Class ApiBuf
    Public Shared ReadOnly Singleton As New ApiBuf

    Private ReadOnly _Buffer As New StringBuilder(1024)

    ''' <summary>
    ''' The cleared buffer, to hand to the API.
    ''' </summary>
    Public ReadOnly Property ToApi As StringBuilder
        Get
            _Buffer.Clear()
            Return _Buffer
        End Get
    End Property

    ''' <summary>
    ''' The buffer's capacity, the size the API may write.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return _Buffer.Capacity
        End Get
    End Property

    Public ReadOnly Property Result As String
        Get
            Return _Buffer.ToString
        End Get
    End Property
End Class
