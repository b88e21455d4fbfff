Imports System.Reflection

''' <summary>
''' Calls a method by its name through reflection, as the request dispatchers do with a request's Method.
''' </summary>
Public Class InvokeHelper

    ''' <summary>
    ''' Runs the instance method named methodName of type t on instance, the non-public ones too. The
    ''' optional parameters that args does not fill take their default values. Returns what the method returns.
    ''' </summary>
    Public Shared Function RunInstanceMethod(t As Type, methodName As String, instance As Object, args() As Object) As Object
        Dim given As Integer = If(args Is Nothing, 0, args.Length)
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        For Each method As MethodInfo In t.GetMethods(flags)
            If method.Name <> methodName Then Continue For
            Dim parameters() As ParameterInfo = method.GetParameters()
            If parameters.Length < given OrElse parameters.Skip(given).Any(Function(p) Not p.IsOptional) Then Continue For
            Dim values(parameters.Length - 1) As Object
            For i As Integer = 0 To parameters.Length - 1
                values(i) = If(i < given, args(i), parameters(i).DefaultValue)
            Next
            Try
                Return method.Invoke(instance, values)
            Catch ex As TargetInvocationException
                Throw ex.InnerException
            End Try
        Next
        Throw New MissingMethodException(t.FullName, methodName)
    End Function

End Class
