Namespace Utils

    Public Class Conversion

        ''' <summary>
        ''' Convert.ToString turns DBNull and Nothing into an empty string.
        ''' </summary>
        Public Shared Function ValidString(value As Object) As String
            Return Convert.ToString(value)
        End Function

        Public Shared Function ValidDate(value As Object, defaultValue As Date) As Date
            ' IsDate accepts Date values and strings that parse as dates. Anything else gives
            ' defaultValue.
            Return If(IsDate(value), CDate(value), defaultValue)
        End Function

        Public Shared Function ValidNumber(value As Object, defaultValue As Double) As Double
            Return If(IsNumeric(value), CDbl(value), defaultValue)
        End Function
    End Class
End Namespace
