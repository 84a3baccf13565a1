Imports System.Reflection

''' <summary>Drives forms as a user would, from a test with no message loop of its own.</summary>
Public Module FormsTesting
    ''' <summary>Answers the next form of type T that opens, from inside its own message loop.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If TypeOf open Is T AndAlso Not before.Contains(open) AndAlso open.Visible Then
                                           timer.Dispose()
                                           answer(DirectCast(open, T))
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub
End Module
