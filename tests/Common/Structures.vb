Imports System.Reflection

Public Module Structures
    ''' <summary>The task forms leave every text field "" rather than Nothing; so does this.</summary>
    Public Function Blank(Of T)(ByVal o As T) As T
        Dim boxed As ValueType = CType(CObj(o), ValueType) ' not Object: VB would copy the boxed structure on each call
        For Each f As FieldInfo In GetType(T).GetFields().Where(Function(x) x.FieldType Is GetType(String))
            If f.GetValue(boxed) Is Nothing Then f.SetValue(boxed, "")
        Next
        Return CType(CObj(boxed), T)
    End Function

End Module
