Module Notifications

    ''' <summary>
    ''' The property names that source raises while change runs, in order.
    ''' </summary>
    Function Raised(source As INotifyPropertyChanged, change As Action) As List(Of String)
        Dim names As New List(Of String)
        Dim handler As PropertyChangedEventHandler = Sub(s, e) names.Add(e.PropertyName)
        AddHandler source.PropertyChanged, handler
        change()
        RemoveHandler source.PropertyChanged, handler
        Return names
    End Function

End Module
