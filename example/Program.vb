''' <summary>
''' Assigns each argument after the first to variable while printing notifications, then
''' force-notifies the property named by the first argument.
''' </summary>
Module Program
    Sub Main(args As String())
        SubscribeToPropertyChanged(Sub(name, value) Console.WriteLine($"{name} = {value}"))
        For Each value In args.Skip(1)
            variable = value
        Next
        ForceNotifyPropertyChanged(args(0))
    End Sub
End Module
