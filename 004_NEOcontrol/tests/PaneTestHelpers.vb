Imports System.Reflection

Friend Module PaneTestHelpers

    ''' <summary>Calls a private method of the main window (or a pane), as its own handlers do.</summary>
    Friend Function CallPrivate(target As Object, method As String, ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

End Module
