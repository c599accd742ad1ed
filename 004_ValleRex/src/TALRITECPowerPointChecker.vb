''' <summary>
''' WordAdd records one found word: its text, an address string, the shape and slide objects it came
''' from, its index, and its row and column when it sits in a table. The constructor fills every
''' field, and each property reads or writes one field with no checks.
''' </summary>
Public Class WordAdd
    Private word As String '           // Word that is need to be replace
    Private [add] As String '         // Original Address in MS Word
    Private shape As Object '          // Shape in a Slide
    Private slide As Object '          // Slide in MS Power Point
    Private index As Integer '          // Index in that word in that section
    ''' <summary>
    ''' Row and column of the table cell; both default to 1 when the constructor is not given them.
    ''' </summary>
    Private indexrow As Integer
    Private indexcolumn As Integer
    ''' <summary>
    ''' True when the word was found in a table. It is set from the constructor's hasTable argument.
    ''' </summary>
    Private status As Boolean = False
    Public Sub New(ByVal word As String, ByVal address As String, ByVal shapeobj As Object, ByVal slideobj As Object, _
                  Optional ByVal indexofsenetence As Integer = 1, Optional ByVal indexofrow As Integer = 1, _
                  Optional ByVal indexofcolumn As Integer = 1, Optional ByVal hasTable As Boolean = False)
        Me.word = word
        Me.add = address
        Me.shape = shapeobj
        Me.slide = slideobj
        Me.index = indexofsenetence
        Me.indexrow = indexofrow
        Me.indexcolumn = indexofcolumn
        Me.status = hasTable
    End Sub
    Public Property pWord() As String
        Get
            Return Me.word
        End Get
        Set(ByVal value As String)
            Me.word = value
        End Set
    End Property
    Public Property pAdd() As String
        Get
            Return Me.add
        End Get
        Set(ByVal value As String)
            Me.add = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the index field that the constructor fills from indexofsenetence.
    ''' </summary>
    Public Property pStart() As Integer
        Get
            Return Me.index
        End Get
        Set(ByVal value As Integer)
            Me.index = value
        End Set
    End Property
    Public Property pShape() As Object
        Get
            Return Me.shape
        End Get
        Set(ByVal value As Object)
            Me.shape = value
        End Set
    End Property
    Public Property pSlide() As Object
        Get
            Return Me.slide
        End Get
        Set(ByVal value As Object)
            Me.slide = value
        End Set
    End Property
    Public Property pIndexofColumn() As Integer
        Get
            Return Me.indexcolumn
        End Get
        Set(ByVal value As Integer)
            Me.indexcolumn = value
        End Set
    End Property
    Public Property pIndexofRow() As Integer
        Get
            Return Me.indexrow
        End Get
        Set(ByVal value As Integer)
            Me.indexrow = value
        End Set
    End Property
    Public Property pHasTable() As Integer
        Get
            ' In VB, CInt(True) gives -1, so this returns -1 for a table word and 0 otherwise.
            Return CInt(Me.status)
        End Get
        Set(ByVal value As Integer)
            ' Any nonzero value becomes True, so 1 and -1 both mark a table.
            Me.status = CBool(value)
        End Set
    End Property
End Class
''' <summary>
''' Pairs a CyvaVo.SegWord value with an integer start position.
''' </summary>
Public Structure wordRange
    Public word As CyvaVo.SegWord
    Public startRange As Integer
End Structure
