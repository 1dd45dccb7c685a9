''' <summary>
''' Copies an object's fields into a new instance by calling its protected MemberwiseClone through
''' reflection, so referenced objects are shared, not copied.
''' </summary>
Module CloneExtensions

    <System.Runtime.CompilerServices.Extension()>
    Friend Function ShallowCopy(Of T)(ByVal [object] As T) As T
        Dim mi = [object].GetType().GetMethod("MemberwiseClone", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        Return DirectCast(mi.Invoke([object], Nothing), T)
    End Function

End Module
