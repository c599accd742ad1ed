' Typed list of State objects built on CollectionBase. Each member forwards to the inner List,
' casting on read, and rewraps any failure as a plain Exception with the same message.
Imports System

Public Class StateCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As State
        Get
            ' An out-of-range index throws here directly, without being rewrapped.
            Return CType(List(index), State)
        End Get
        Set(ByVal Value As State)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As State) As Integer
        Try

            Return (List.Add(value))

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

    Public Function IndexOf(ByVal value As State) As Integer
        Try
            Return (List.IndexOf(value))

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As State)
        Try
            List.Insert(index, value)

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Removing a value that is not in the list fails, and the error reaches callers as a plain
    ''' Exception.
    ''' </summary>
    Public Sub Remove(ByVal value As State)
        Try
            List.Remove(value)

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' State does not override Equals, so Contains, IndexOf and Remove match by reference.
    ''' </summary>
    Public Function Contains(ByVal value As State) As Boolean
        Try
            Return (List.Contains(value))

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

End Class
