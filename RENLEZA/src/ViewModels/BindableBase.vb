' Base class for view models that raises PropertyChanged so bound views refresh. Derived setters
' either call SetProperty, which stores the value and notifies only on change, or assign a field
' and call OnPropertyChanged themselves.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace ViewModels
    Public MustInherit Class BindableBase
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler _
         Implements INotifyPropertyChanged.PropertyChanged

        Public Sub OnPropertyChanged(<CallerMemberName> Optional propertyName As String = Nothing)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Protected Function SetProperty(Of T)(ByRef storage As T, value As T, <CallerMemberName> Optional propertyName As String = Nothing) As Boolean
            ' Object.Equals returns True for two Nothing values and otherwise defers to the
            ' value's Equals, so an equal value neither writes nor raises the event; the Boolean
            ' result tells the caller whether anything changed.
            If Object.Equals(storage, value) Then Return False

            storage = value
            If propertyName IsNot Nothing Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
            Return True
        End Function
    End Class
End Namespace
