' Records one segmentation state: a starting word, a string exposed as ce, initial and final
' integers, a found flag, an optional tag and kcc pieces. The properties pass values straight
' through without checks.
Imports System

Public Class State
    Private iniW As String
    Private syl As String
    Private ini As Integer
    Private fi As Integer
    Private f As Boolean

    Public tag As String
    Public kccArray() As String

    ''' <summary>
    ''' Leaves tag as Nothing; the overload below is the same except that it also sets tag.
    ''' </summary>
    Public Sub New(ByVal iniW As String, ByVal syl As String, ByVal ini As Integer, ByVal fi As Integer, ByVal found As Boolean, ByVal kccArray() As String)

        Try

            Me.iniW = iniW
            Me.syl = syl
            Me.ini = ini
            Me.fi = fi
            Me.f = found
            ' Stores the caller's array reference itself, so later changes to that array show
            ' through kccArray.
            Me.kccArray = kccArray

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

    Public Sub New(ByVal iniW As String, ByVal syl As String, ByVal ini As Integer, ByVal fi As Integer, ByVal found As Boolean, ByVal tag As String, ByVal kccArray() As String)

        Try

            Me.iniW = iniW
            Me.syl = syl
            Me.ini = ini
            Me.fi = fi
            Me.f = found
            Me.tag = tag
            Me.kccArray = kccArray

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

    Public Property iniWord() As String

        Get
            Return iniW
        End Get
        Set(ByVal Value As String)
            iniW = Value
        End Set

    End Property

    ''' <summary>
    ''' ce reads and writes the syl field, which the constructors fill from their syl argument.
    ''' </summary>
    Public Property ce() As String

        Get
            Return syl
        End Get
        Set(ByVal Value As String)
            syl = Value
        End Set

    End Property

    ''' <summary>
    ''' initial and final are stored as given, and no order between them is enforced.
    ''' </summary>
    Public Property initial() As Integer

        Get
            Return ini
        End Get
        Set(ByVal Value As Integer)
            ini = Value
        End Set

    End Property

    Public Property final() As Integer

        Get
            Return fi
        End Get
        Set(ByVal Value As Integer)
            fi = Value
        End Set

    End Property

    Public Property found() As Boolean

        Get
            Return f
        End Get
        Set(ByVal Value As Boolean)
            f = Value
        End Set

    End Property

End Class
