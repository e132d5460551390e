''' <summary>
''' Stores one page of buttons: a type string, a touch number, text and a touch value per button,
''' cocktail indices, and the numbers of the next and previous pages. The class does no logic of its
''' own; callers fill each slot through indexed properties, which read or write the backing arrays
''' directly.
''' </summary>
Public Class objLiquorPage
    Private o_type As String
    Private o_touchnum As Integer
    ''' <summary>
    ''' Sixteen entries per page, indices 0-15. Any other index throws.
    ''' </summary>
    Private o_buttText(0 To 15) As String
    ''' <summary>
    ''' Paired with o_buttText by index, so the touch value for button n sits at the same position
    ''' as its text.
    ''' </summary>
    Private o_buttTouch(0 To 15) As Integer
    Private o_NextPage As Integer
    Private o_PrevPage As Integer
    ''' <summary>
    ''' Only 14 slots, 0-13, unlike the 16 button texts.
    ''' </summary>
    Private o_CockIndex(0 To 13) As Integer

    Public Property Type As String
        Get
            Return o_type
        End Get
        Set(value As String)
            o_type = value
        End Set
    End Property

    Public Property TouchNum As Integer
        Get
            Return o_touchnum
        End Get
        Set(value As Integer)
            o_touchnum = value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, page(n) reads or sets button text n.
    ''' </summary>
    Default Public Property ButtonText(ByVal buttnum As Integer) As String
        Get
            Return o_buttText(buttnum)
        End Get
        Set(value As String)
            o_buttText(buttnum) = value
        End Set
    End Property

    ''' <summary>
    ''' The index goes straight to the array, so buttnum 16 or -1 raises IndexOutOfRangeException
    ''' rather than being clamped.
    ''' </summary>
    Public Property ButtonTouchMakro(ByVal buttnum As Integer) As Integer
        Get
            Return o_buttTouch(buttnum)
        End Get
        Set(value As Integer)
            o_buttTouch(buttnum) = value
        End Set
    End Property

    ''' <summary>
    ''' Valid only for buttnum 0-13, so buttons 14 and 15 can hold text and touch values, but
    ''' CocktailIndex(14) throws.
    ''' </summary>
    Public Property CocktailIndex(ByVal buttnum As Integer) As Integer
        Get
            Return o_CockIndex(buttnum)
        End Get
        Set(value As Integer)
            o_CockIndex(buttnum) = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a page number only; nothing here checks that the number names an existing page, and it
    ''' is 0 until set.
    ''' </summary>
    Public Property NextPage As Integer
        Get
            Return o_NextPage
        End Get
        Set(value As Integer)
            o_NextPage = value
        End Set
    End Property

    Public Property PrevPage As Integer
        Get
            Return o_PrevPage
        End Get
        Set(value As Integer)
            o_PrevPage = value
        End Set
    End Property
End Class
