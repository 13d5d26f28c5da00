Imports Microsoft.MediaCenter.UI

''' <summary>
''' An entry of a menu: its text, the value it stands for and the command it runs. The entry owns
''' its command, so a handler finds the entry, and its value, through the command's Owner.
''' </summary>
Public Class MenuItem
    Inherits ModelItem

    Private ReadOnly objValue As Object
    Private ReadOnly strText As String
    Private ReadOnly bolInverted As Boolean
    Private cmdCommand As Command

    Public Sub New(ByVal Value As Object, ByVal Text As String)
        objValue = Value
        strText = Text
    End Sub

    ''' <summary>An entry whose sort runs the other way.</summary>
    Public Sub New(ByVal Value As Object, ByVal Text As String, ByVal Inverted As Boolean)
        MyClass.New(Value, Text)
        bolInverted = Inverted
    End Sub

    Public Sub New(ByVal Value As Object, ByVal Text As String, ByVal Command As Command)
        MyClass.New(Value, Text)
        cmdCommand = Command
    End Sub

    Public ReadOnly Property Value() As Object
        Get
            Return objValue
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return strText
        End Get
    End Property

    Public ReadOnly Property Inverted() As Boolean
        Get
            Return bolInverted
        End Get
    End Property

    ''' <summary>Handlers read the entry from the command's Owner, so an entry's command is built with the entry as its owner.</summary>
    Public Property Command() As Command
        Get
            Return cmdCommand
        End Get
        Set(ByVal value As Command)
            cmdCommand = value
        End Set
    End Property

End Class
