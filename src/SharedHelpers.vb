Namespace Global.App.Shared

    Module Joiner
        Public Function Join(ByVal first As String, ByVal second As String) As String
            Return first & second
        End Function
        Public Function Concat(ByVal first As String, ByVal second As String) As String
            Return Join(first, second)
        End Function
    End Module

    Module ErrorFormatter
        Public Function Join(ByVal first As String, ByVal second As String, ByVal third As String) As String
            Return first & second & third
        End Function
        Public Function Format(ByVal first As String, ByVal second As String, ByVal third As String) As String
            Return Join(first, second, third)
        End Function
        Public Function Concat(ByVal first As String, ByVal second As String, ByVal third As String) As String
            Return Join(first, second, third)
        End Function
    End Module

    Module Formatter
        Public Function Join(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String) As String
            Return first & second & third & fourth
        End Function
        Public Function Format(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String) As String
            Return Join(first, second, third, fourth)
        End Function
        Public Function Concat(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String) As String
            Return Join(first, second, third, fourth)
        End Function
    End Module

    Module ArrayJoiner
        Public Function Concat(ByVal parts As String()) As String
            Return String.Concat(parts)
        End Function
    End Module

    Module ArrayFactory
        Public Function NewObjects(ByVal count As Integer) As Object()
            Return New Object(count - 1) {}
        End Function
        Public Function CreateStrings(ByVal count As Integer) As String()
            Return New String(count - 1) {}
        End Function
    End Module

    Module FloatArrayLoader
        Public Function Load(ByVal count As Integer) As Single()
            Return New Single(count - 1) {}
        End Function
    End Module

    Module IntArrayLoader
        Public Function Load(ByVal count As Integer) As Integer()
            Return New Integer(count - 1) {}
        End Function
    End Module

    Module ControlArrayLoader
        Public Function Load(ByVal count As Integer) As Control()
            Return New Control(count - 1) {}
        End Function
    End Module

    Module ControlConverter
        Public Function ToTextBox(ByVal control As Control) As TextBox
            Return CType(control, TextBox)
        End Function
    End Module

    Module ControlCaster
        Public Function ToCheckBox(ByVal control As Control) As CheckBox
            Return CType(control, CheckBox)
        End Function
    End Module

End Namespace
