''' <summary>
''' Records the texts of a list view's selected items when it is built, and later selects every item
''' in a list passed to ReSetSelectedRows whose text equals one of them. Build it before the list is
''' refilled and call ReSetSelectedRows afterwards. Matching is by text only, so all items sharing a
''' saved text get selected, and items that don't match keep their current state.
''' </summary>
Public Class RememberSelectListItem

    Private msModuleName As String = "RememberSelectListItem"

    Private moMyList As ListView

    Sub New(ByRef MyListView As ListView)

        Try

            With Me

                moMyList = MyListView

                SaveSelectedRow()

            End With
        Catch ex As Exception

            WriteToErrorLog(msModuleName, "New", ex.Message, Erl())

        End Try

    End Sub

    Dim oSelected() As Object = Nothing
    Private Sub SaveSelectedRow()

        Dim oItems As ListViewItem
        Dim iPosition As Integer

        Try

            If (moMyList.SelectedItems.Count > 0) Then

                For Each oItems In moMyList.Items

                    If oItems.Selected Then

                        If oSelected Is Nothing Then

                            iPosition = 0

                        Else

                            iPosition = oSelected.Length

                        End If

                        ' The array grows by one slot per selected item, so three selected items
                        ' end up at indices 0 to 2.
                        ReDim Preserve oSelected(iPosition)

                        oSelected(iPosition) = oItems.Text

                    End If

                Next

            End If

        Catch ex As Exception

        End Try


    End Sub

    Public Sub ReSetSelectedRows(ByRef MyList As ListView)

        Dim oItem As ListViewItem
        Dim oItemToMatch As Object

        Try

            ' This checks the list captured at construction. If nothing was saved, oSelected is
            ' Nothing, the inner loop throws, and the empty Catch leaves every item as it was.
            If moMyList.Items.Count > 0 Then

                For Each oItem In MyList.Items

                    For Each oItemToMatch In oSelected

                        If oItem.Text = oItemToMatch.ToString Then

                            oItem.Selected = True

                        End If

                    Next
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
