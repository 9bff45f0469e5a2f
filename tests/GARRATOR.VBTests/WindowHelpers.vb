Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Finding the console's controls and answering its dialogs, for the window tests.</summary>
Friend Module WindowHelpers

    ''' <summary>A control or element of a form or user control by its name (the designer's fields are Friend; WithEvents ones are properties).</summary>
    Friend Function Field(owner As Object, name As String) As Object
        Const Any = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim t = owner.GetType()
        While t.GetProperty(name, Any) Is Nothing AndAlso t.GetField(name, Any) Is Nothing
            t = t.BaseType
        End While
        Return If(t.GetProperty(name, Any)?.GetValue(owner), t.GetField(name, Any)?.GetValue(owner))
    End Function

    ''' <summary>Every control inside parent, at any depth.</summary>
    Friend Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>Runs action on the first form of type T (and type name typeName, if given) that opens, also inside a modal dialog's loop.</summary>
    Friend Sub WhenShown(Of T As Form)(action As Action(Of T), Optional typeName As String = Nothing)
        Dim timer As New Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim form = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName))
                                   If form Is Nothing Then Return
                                   timer.Dispose()
                                   action(form)
                               End Sub
        timer.Start()
    End Sub

End Module
