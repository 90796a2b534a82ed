' Holds one module-wide string and tells subscribers when it changes. Setting variable goes
' through SetIfChanged, which writes the backing field only on a real difference, and only then
' raises PropertyChanged with the name and new value. ForceNotifyPropertyChanged re-sends a named
' property's current value even without a change.
Imports System.Reflection
Public Module GlobalVariables
    ' Note in real life this should be auto-generated

    Private _variable As String = Nothing

    Public Property variable As String
        Get
            Return _variable
        End Get
        Set(value As String)
            If SetIfChanged(Of String)(value, _variable) Then
                RaiseEvent PropertyChanged("variable", value)
            End If
        End Set
    End Property

    ' Library boilerplate below

    Private Delegate Sub PropertyChangedHandler(propertyName As String, propertyValue As Object)

    Private Event PropertyChanged As PropertyChangedHandler

    ''' <summary>
    ''' newValue is the stored field, passed ByRef so it can be overwritten; assigning Nothing over
    ''' "a" stores Nothing and returns True.
    ''' </summary>
    Friend Function SetIfChanged(Of T)(ByVal value As T,
                                       ByRef newValue As T) As Boolean
        If value Is Nothing And newValue Is Nothing Then Return False
        If value Is Nothing And newValue IsNot Nothing Then
            newValue = value
            Return True
        Else
            ' value cannot be Nothing here, so its own Equals decides; an equal value leaves the
            ' field alone and returns False.
            If Not value.Equals(newValue) Then
                newValue = value
                Return True
            End If
        End If
        Return False
    End Function


    Friend Sub SubscribeToPropertyChanged(callback As Action(Of String, Object))
        AddHandler PropertyChanged, Sub(name, value) callback(name, value)
    End Sub

    Friend Sub ForceNotifyPropertyChanged(propertyName As String)
        ' Module members compile as shared, so the Public Static lookup finds them; an unknown
        ' name gives Nothing and no event is raised.
        Dim propInfo As PropertyInfo = GetType(GlobalVariables).GetProperty(propertyName, BindingFlags.Public Or BindingFlags.Static)
        If propInfo IsNot Nothing Then
            RaiseEvent PropertyChanged(propertyName, propInfo.GetValue(Nothing))
        End If
    End Sub
End Module
