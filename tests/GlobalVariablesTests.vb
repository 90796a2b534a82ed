''' <summary>
''' Checks that subscribers hear only real changes to variable, that duplicate subscriptions fire
''' twice, that forced notices ignore unknown names, and that SetIfChanged reports changes.
''' </summary>
Public Class GlobalVariablesTests
    <Fact>
    Public Sub SettingVariableNotifiesOnlyOnChange()
        ' This is assigned before subscribing, so the following Nothing counts as a change.
        variable = "start"
        Dim got As New List(Of String)
        SubscribeToPropertyChanged(Sub(name, value) got.Add($"{name}={value}"))
        ' Interpolation renders Nothing as empty, which gives the expected entry variable=.
        variable = Nothing
        variable = "a"
        variable = "a"
        Assert.Equal({"variable=", "variable=a"}, got)
        Assert.Equal("a", variable)
    End Sub

    <Fact>
    Public Sub SubscribingTwiceDeliversEachChangeTwice()
        variable = "before"
        Dim count = 0
        Dim callback As Action(Of String, Object) = Sub(name, value) count += 1
        SubscribeToPropertyChanged(callback)
        ' The same delegate added twice is expected to run twice for each change.
        SubscribeToPropertyChanged(callback)
        variable = "after"
        Assert.Equal(2, count)
    End Sub

    <Fact>
    Public Sub ForceNotifySendsCurrentValueOfKnownPropertyOnly()
        variable = "current"
        Dim got As New List(Of String)
        SubscribeToPropertyChanged(Sub(name, value) got.Add($"{name}={value}"))
        ' An unknown name is expected to produce no callback.
        ForceNotifyPropertyChanged("NoSuchProperty")
        ForceNotifyPropertyChanged("variable")
        Assert.Equal({"variable=current"}, got)
    End Sub

    <Fact>
    Public Sub SetIfChangedBranches()
        Dim field As String = Nothing
        ' Of String is needed because Nothing alone gives no type to infer, and Nothing over
        ' Nothing counts as unchanged.
        Assert.False(SetIfChanged(Of String)(Nothing, field))
        Assert.True(SetIfChanged("x", field))
        Assert.Equal("x", field)
        Assert.False(SetIfChanged("x", field))
        Assert.True(SetIfChanged(Of String)(Nothing, field))
        Assert.Null(field)
        ' This is the value-type case, where 1 to 2 is a change and 2 to 2 is not.
        Dim number = 1
        Assert.True(SetIfChanged(2, number))
        Assert.Equal(2, number)
        Assert.False(SetIfChanged(2, number))
    End Sub
End Class
