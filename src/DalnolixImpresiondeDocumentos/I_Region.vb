''' <summary>
''' A part of a printed document. Documento asks each region its size, gives it a page and a
''' rectangle on that page, and then calls Imprimir once for every page printed.
''' </summary>
Public Interface I_Region
    ''' <summary>
    ''' True: the document leaves SeparacionEntreRegiones below this region before the next one.
    ''' False: the next region follows right below it and the two are kept on the same page (a
    ''' title stays with the chart it names).
    ''' </summary>
    Property DejarEspacio() As Boolean
    ''' <summary>
    ''' Size the region needs when it may use at most TamañoMaximo (the printable body of a page).
    ''' </summary>
    Function GetSize(ByVal TamañoMaximo As Size, ByVal G As Graphics) As Size
    ''' <summary>
    ''' Draws the region into RegionDeImpresion if Pagina is the page being printed.
    ''' </summary>
    Sub Imprimir(ByVal G As Graphics, ByVal Pagina As Integer)
    Property Pagina() As Integer
    Property RegionDeImpresion() As RectangleF
End Interface
