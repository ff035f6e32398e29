' Stand-in for the COM class Scripting.Dictionary, which Mono does not have: CreateObject finds it by its ProgId.
<Runtime.InteropServices.ProgId("Scripting.Dictionary")>
Public Class ScriptingDictionary
    ' OrderedDictionary keeps the keys in the order they were added, as Keys must give them.
    Private ReadOnly entries As New Collections.Specialized.OrderedDictionary

    Public Function Exists(ByVal key As Object) As Boolean
        Return entries.Contains(key)
    End Function

    Public Sub Add(ByVal key As Object, ByVal value As Object)
        entries.Add(key, value)
    End Sub

    Default Public Property Item(ByVal key As Object) As Object
        Get
            Return entries(key)
        End Get
        Set(ByVal value As Object)
            entries(key) = value
        End Set
    End Property

    Public Function Keys() As Object()
        Dim result(entries.Count - 1) As Object
        entries.Keys.CopyTo(result, 0)
        Return result
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return entries.Count
        End Get
    End Property
End Class
