Module StringExtensions
    Friend Function Truncar(value As String, maxLength As Integer) As String
        ' Trims after cutting, so Truncar("ab cd", 3) gives "ab". Nothing input throws.
        Return value.Substring(0, Math.Min(value.Length, maxLength)).Trim()
    End Function

    ''' <summary>
    ''' Cambia todas las apariciones de ('), por (´), de forma que no de problemas al construir sentencias SQL.
    ''' </summary>
    Friend Function NormalizarString(texto As String) As String
        ' Not reversible: stored text keeps the accent.
        Return texto.Replace("'", "´")
    End Function
End Module
