''' <summary>
''' OPOS values shared by the printing code.
''' </summary>
Module OPOSConstant

    ''' <summary>
    ''' One printed line in three rows: TextLine1 holds the marks above, TextLine2 the base
    ''' characters and TextLine3 the marks below, each cell in the same column as its base.
    ''' </summary>
    Public Structure OPOSThaiText
        Public TextLine1 As String
        Public TextLine2 As String
        Public TextLine3 As String
    End Structure

End Module
