''' <summary>
''' Holds menu counts, one per spirit category plus juice, liqueur and mixers, all starting at zero,
''' along with a cocktail flag that starts True and a per-letter cocktail tally.
''' </summary>
Public Class objMenu

    Private o_numBourbon As Integer = 0
    Private o_numBrandy As Integer = 0
    Private o_numGin As Integer = 0
    Private o_numRum As Integer = 0
    Private o_numScotch As Integer = 0
    Private o_numTequila As Integer = 0
    Private o_numVodka As Integer = 0
    Private o_numWhiskey As Integer = 0
    Private o_numOther As Integer = 0

    Private o_numJuice As Integer = 0
    Private o_numLiqueur As Integer = 0
    Private o_numMixers As Integer = 0
    Private o_usesCocktails As Boolean = True
    ''' <summary>
    ''' 27 slots, indexes 0 to 26.
    ''' </summary>
    Private o_CocksperLetter(0 To 26) As Integer 'number of cocktails that start with each letter of A-Z spaces

End Class
