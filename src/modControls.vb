Imports System.Windows.Forms

Module modControls
    ''' <summary>
    ''' Module name passed to WriteToErrorLog so that logged errors can be traced to this module.
    ''' </summary>
    Private msModuleName As String = "modControls"

    ''' <summary>
    ''' Pairs a stored value with display text; because ToString returns the text, a ComboBox shows
    ''' the text and SelectItemInComboBoxByText matches on it, while the caller reads Value back
    ''' from the selected item.
    ''' </summary>
    Class ComboBoxItem
        Private mText As String
        Private mValue As String

        ''' <summary>
        ''' The value comes first and the text second, the reverse of the order the properties are
        ''' declared in.
        ''' </summary>
        Public Sub New(ByVal pValue As String, ByVal pText As String)
            mText = pText
            mValue = pValue
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return mText
            End Get
        End Property

        Public ReadOnly Property Value() As String
            Get
                Return mValue
            End Get
        End Property

        Overrides Function ToString() As String
            ToString = mText
        End Function


    End Class

    Sub SelectUnselectListViewItems(ByRef MyListView As System.Windows.Forms.ListView, ByVal DoSelect As Boolean)
        Try
            Dim i As Int32 = 0
            ' An empty list runs zero iterations and changes nothing.
            For i = 0 To MyListView.Items.Count - 1
                MyListView.Items(i).Selected = DoSelect
            Next
        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller gets no sign of failure.
            WriteToErrorLog(msModuleName, "SelectUnselectListViewItems", ex.Message, Erl)
        End Try
    End Sub

    Sub CheckUnCheckListViewItems(ByRef MyListView As System.Windows.Forms.ListView, ByVal DoCheck As Boolean)
        Try
            Dim i As Int32 = 0
            For i = 0 To MyListView.Items.Count - 1
                MyListView.Items(i).Checked = DoCheck
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckUnCheckListViewItems", ex.Message, Erl)
        End Try
    End Sub

    Sub ClearBackColorOfListviewItems(ByRef MyListView As System.Windows.Forms.ListView)
        Try
            For Each lvi As ListViewItem In MyListView.Items
                ' SystemColors.Window is the normal list background, which undoes any highlight
                ' colours set elsewhere.
                lvi.BackColor = SystemColors.Window
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ClearBackColorOfListviewItems", ex.Message, Erl)
        End Try
    End Sub

    Public Sub SortMyListViewByColumn(ByVal MyListView As ListView, ByVal SortColumn As Integer, Optional ByVal ForceAscending As Boolean = False)
        Try
            ' The toggle reads the list's current Sorting, not which column was last sorted; a
            ' list sorted ascending on column 0 becomes descending when column 2 is clicked next.
            If ForceAscending = True Then
                MyListView.Sorting = SortOrder.Ascending
            ElseIf MyListView.Sorting = Windows.Forms.SortOrder.Ascending Then
                MyListView.Sorting = SortOrder.Descending
            Else
                MyListView.Sorting = SortOrder.Ascending
            End If
            ' A new comparer is built each call from the order just chosen, and Sort applies it at
            ' once.
            MyListView.ListViewItemSorter = New ListViewItemComparer(SortColumn, MyListView.Sorting)
            MyListView.Sort()
        Catch ex As Exception
            ' Failures here, including those raised inside the comparer during Sort, are only
            ' printed to debug output and not logged.
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Orders items by the text of one subitem, so numbers sort as strings: "10" comes before "9".
    ''' </summary>
    Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private order As SortOrder

        Public Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub

        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            Me.order = order
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim returnVal As Integer = -1
            ' Index 0 of SubItems is the item's own text; an item with too few subitems throws
            ' here.
            returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            ' Negating the result flips the order without a second comparison routine.
            If (order = SortOrder.Descending) Then
                returnVal *= -1
            End If
            Return returnVal
        End Function
    End Class


    ''' <summary>
    ''' The first column becomes each item's text and the remaining columns become subitems. True is
    ''' returned only when rows were copied; an empty table returns False and leaves the list as it
    ''' was, not cleared.
    ''' </summary>
    Public Function DataTableToListView(ByRef MyList As System.Windows.Forms.ListView, ByRef MyDT As System.Data.DataTable) As Boolean
        DataTableToListView = False
        Try
            If MyDT.Rows.Count > 0 Then
                Dim newitem As ListViewItem
                MyList.Items.Clear()
                For i As Int32 = 0 To MyDT.Rows.Count - 1
                    ' DBNull values turn into empty strings through ToString.
                    newitem = MyList.Items.Add(MyDT.Rows(i)(0).ToString)
                    For j As Int32 = 1 To MyDT.Columns.Count - 1
                        newitem.SubItems.Add(MyDT.Rows(i)(j).ToString)
                    Next
                Next
                DataTableToListView = True
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DataTableToListView", ex.Message, Erl)
            ' Rows added before the failure stay in the list.
            DataTableToListView = False
        End Try
    End Function

    Public Sub ShowHidePassword(ByVal MyTextBox As System.Windows.Forms.TextBox)
        Try
            ' A PasswordChar of Nothing is character 0, meaning no masking, so each call swaps
            ' between masked with '*' and plain text.
            If MyTextBox.PasswordChar = Nothing Then
                MyTextBox.PasswordChar = "*"c
            Else
                MyTextBox.PasswordChar = Nothing
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ShowHidePassword", ex.Message, Erl)
        End Try
    End Sub

    Public Function SelectItemInComboBoxByText(ByVal MyComboBox As System.Windows.Forms.ComboBox, ByVal sText As String) As Boolean
        Try
            For i As Int32 = 0 To MyComboBox.Items.Count - 1
                ' Upper-casing both sides makes the match case-insensitive; the first match wins
                ' and later duplicates are never selected.
                If MyComboBox.Items(i).ToString.ToUpper = sText.ToUpper Then
                    MyComboBox.SelectedIndex = i
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Debug.Print(ex.Message)
            Return False
        End Try
    End Function

    Public Sub CheckBoxToGreen(ByVal MyCheckBox As System.Windows.Forms.CheckBox)
        Try
            If MyCheckBox.Checked Then
                MyCheckBox.BackColor = Drawing.Color.LightGreen
            Else
                ' SystemColors.Control restores the usual background when the box is unchecked.
                MyCheckBox.BackColor = SystemColors.Control
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckBoxToGreen", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as CheckUnCheckListViewItems but reports success; False means the loop threw
    ''' part way and some items may already be changed.
    ''' </summary>
    Public Function CheckOrUnCheckListViewItemInListView(ByRef MyList As System.Windows.Forms.ListView, ByVal bDoCheck As Boolean) As Boolean
        CheckOrUnCheckListViewItemInListView = False
        Try
            For Each item As ListViewItem In MyList.Items
                item.Checked = bDoCheck
            Next
            CheckOrUnCheckListViewItemInListView = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckOrUnCheckListViewItemInListView", ex.Message, Erl)
        End Try
    End Function

    ''' <summary>
    ''' iRow is used as a subitem (column) index. Every item whose column text matches after
    ''' trimming and ignoring case is checked, others are left as they were, and True is returned
    ''' even when nothing matched.
    ''' </summary>
    Public Function CheckListViewItemInListView(ByRef MyList As System.Windows.Forms.ListView, ByVal iRow As Integer, ByVal sText As String) As Boolean
        CheckListViewItemInListView = False
        Try
            For Each item As ListViewItem In MyList.Items
                If item.SubItems(iRow).Text.Trim.ToUpper = sText.Trim.ToUpper Then
                    item.Checked = True
                End If
            Next
            CheckListViewItemInListView = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckListViewItemInListView", ex.Message, Erl)
        End Try
    End Function

End Module
