' Holds the state of a two-list picker in which properties move between an alphabetically ordered
' list of available items and a user-ordered list of selected items. The constructor copies both
' incoming lists and sorts only the available one. The four action methods then edit the two
' observable collections in place, so a bound view sees each insert, removal and move. After a
' select or a move the affected item becomes SelectedProperty; unselecting leaves it as it was.
Imports System.Collections.ObjectModel
Imports RENLEZA.Data

Namespace ViewModels
    Public Class PropertyConfigurationViewModel
        Inherits BindableBase

        Public Sub New(availableProperties As List(Of BaseProperty), selectedProperties As List(Of BaseProperty))
            ' Copies the caller's lists, so later edits here do not change them; SelectedProperty
            ' starts on the first selected item, or Nothing when none are selected.
            _selectedProperties = New ObservableCollection(Of BaseProperty)(selectedProperties)
            _selectedProperty = _selectedProperties.FirstOrDefault

            ' Sorted by ToString, the same key UnselectProperty uses to keep the order when items
            ' come back.
            _availableProperties = New ObservableCollection(Of BaseProperty)(availableProperties.OrderBy(Function(x) x.ToString()))
        End Sub

        Private _selectedProperties As ObservableCollection(Of BaseProperty)

        Public Property AvailableProperties As ObservableCollection(Of BaseProperty)
            Get
                Return _availableProperties
            End Get
            Set(ByVal value As ObservableCollection(Of BaseProperty))
                ' Replacing a collection notifies the view, and the action methods below then
                ' operate on the new instance.
                _availableProperties = value
                OnPropertyChanged()
            End Set
        End Property

        Public Property SelectedProperties As ObservableCollection(Of BaseProperty)
            Get
                Return _selectedProperties
            End Get
            Set(ByVal value As ObservableCollection(Of BaseProperty))
                _selectedProperties = value
                OnPropertyChanged()
            End Set
        End Property

        Private _selectedProperty As BaseProperty

        Public Property SelectedProperty As BaseProperty
            Get
                Return _selectedProperty
            End Get
            Set(ByVal value As BaseProperty)
                _selectedProperty = value
                OnPropertyChanged()
            End Set
        End Property

        Public Sub SelectProperty([property] As BaseProperty)
            If [property] IsNot Nothing Then
                ' Remove just returns False if the item was not in the available list, and the
                ' item is still added to the selection.
                AvailableProperties.Remove([property])
                SelectedProperties.Add([property])
                SelectedProperty = [property]
            End If
        End Sub

        Public Sub UnselectProperty([property] As BaseProperty)
            If [property] IsNot Nothing Then
                SelectedProperties.Remove([property])

                If Not AvailableProperties.Any() Then
                    AvailableProperties.Add([property])
                    Return
                End If

                ' Inserts before the first item whose text compares greater, keeping the list
                ' sorted. With Alpha and Gamma available, Beta stops at index 1 and goes between
                ' them; an item greater than all others is appended after the loop.
                For i = 0 To AvailableProperties.Count - 1
                    If String.Compare(AvailableProperties(i).ToString(), [property].ToString()) > 0 Then
                        AvailableProperties.Insert(i, [property])
                        Return
                    End If
                Next
                AvailableProperties.Add([property])
            End If
        End Sub

        Public Sub MovePropertyDown([property] As BaseProperty)
            If [property] IsNot Nothing Then
                Dim index As Integer = SelectedProperties.IndexOf([property])
                ' The last item cannot go further down, so nothing moves and SelectedProperty is
                ' left alone.
                If index <> SelectedProperties.Count - 1 Then
                    SelectedProperties.Move(index, index + 1)
                    SelectedProperty = [property]
                End If
            End If
        End Sub

        Public Sub MovePropertyUp([property] As BaseProperty)
            If [property] IsNot Nothing Then
                Dim index As Integer = SelectedProperties.IndexOf([property])
                ' Index 0 is already the top, so nothing moves.
                If index <> 0 Then
                    SelectedProperties.Move(index, index - 1)
                    SelectedProperty = [property]
                End If
            End If
        End Sub

        Private _availableProperties As ObservableCollection(Of BaseProperty)
    End Class
End Namespace
