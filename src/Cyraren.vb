Namespace Cyraren
    ''' <summary>
    ''' Conversions of the values that the loaders read as text.
    ''' </summary>
    Public Module modConversoes
        ''' <summary>
        ''' Gives the Date that sTexto names: the short date of the current culture, as a date
        ''' column turned to String reads, or yyyy-MM-dd.
        ''' </summary>
        Public Function CVTextoData(ByVal sTexto As String) As Date
            Return CDate(sTexto)
        End Function
    End Module
End Namespace
