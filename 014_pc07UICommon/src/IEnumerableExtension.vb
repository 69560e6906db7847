''' <summary>
''' Lists every element's descendants, reached through f, before the original elements: for A with
''' child B, the result is B, A.
''' </summary>
Public Module IEnumerableExtension


    <System.Runtime.CompilerServices.Extension> _
    Public Function Flatten(Of T)(ByVal e As IEnumerable(Of T), ByVal f As Func(Of T, IEnumerable(Of T))) As IEnumerable(Of T)
        Return e.SelectMany(Function(x) f(x).Flatten(f)) _
		.Concat(e)
    End Function

End Module
