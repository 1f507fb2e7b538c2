' Stand-ins for the form's hidden constants. The values that IntConstants, StringConstants,
' TextHolder and ObjectHolder hand out are not part of this source, and nothing here decodes them:
' every member throws a NotSupportedException that names what was asked for.
Namespace Global.App.Shared

    Module IntConstants
        Public Function GetValue(ByVal offset As Integer) As Integer
            Throw New NotSupportedException("The hidden constant at offset " & offset & " is not part of this source.")
        End Function
        Public Function GetInt(ByVal offset As Integer) As Integer
            Return GetValue(offset)
        End Function
        Public Function GetInteger(ByVal offset As Integer) As Integer
            Return GetValue(offset)
        End Function
        Public Function GetSingle(ByVal offset As Integer) As Single
            Return GetValue(offset)
        End Function
        Public Function GetDouble(ByVal offset As Integer) As Double
            Return GetValue(offset)
        End Function
        Public Function GetLong(ByVal offset As Integer) As Long
            Return GetValue(offset)
        End Function
    End Module

    Module StringConstants
        Public Function GetString(ByVal offset As Integer) As String
            Throw New NotSupportedException("The hidden string constant at offset " & offset & " is not part of this source.")
        End Function
        Public Function GetText(ByVal offset As Integer) As String
            Return GetString(offset)
        End Function
    End Module

    Module TextHolder
        Public ReadOnly Property SharedText As String
            Get
                Throw New NotSupportedException("The hidden shared text is not part of this source.")
            End Get
        End Property
    End Module

    Module ObjectHolder
        Public ReadOnly Property SharedValue As Object
            Get
                Throw New NotSupportedException("The hidden shared value is not part of this source.")
            End Get
        End Property
    End Module

End Namespace
