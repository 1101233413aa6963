''' <summary>
''' Moves ListView contents to and from XML through a DataSet. XmlToListView loads the first table
''' of a file, putting each row's first column in the item text and the other columns in subitems.
''' ListViewToXml writes the list's column headers and items as a table named LastDialed.
''' gsPathOfXmlList names a ListItems.xml file beside the executable. Errors go to the debug output
''' and the error log.
''' </summary>
Module modXML
    Public gsPathOfXmlList = My.Application.Info.DirectoryPath & "\ListItems.xml"
    Public Sub XmlToListView(ByRef MyList As ListView, ByVal sPathOfXML As String)
        Try
            Dim myDataSet As DataSet = New DataSet
            Dim eTmpLvItem As ListViewItem
            MyList.Items.Clear()
            myDataSet.ReadXml(sPathOfXML)
            ' Tables(0) throws when the file holds no table, and the list has already been cleared
            ' by then.
            If myDataSet.Tables(0).Rows.Count > 0 Then
                For i As Int16 = 0 To myDataSet.Tables(0).Rows.Count - 1
                    eTmpLvItem = New ListViewItem
                    eTmpLvItem.UseItemStyleForSubItems = True
                    eTmpLvItem.Text = myDataSet.Tables(0).Rows(i).Item(0).ToString
                    For j As Int16 = 1 To myDataSet.Tables(0).Columns.Count - 1
                        eTmpLvItem.SubItems.Add(myDataSet.Tables(0).Rows(i).Item(j).ToString)
                    Next j

                    MyList.Items.Add(eTmpLvItem)


                Next i
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
            Call ErrorReporting.WriteToErrorLog("modXML", "XmlToListView", ex.Message, Erl())
        End Try
    End Sub
    Public Sub ListViewToXml(ByRef MyList As ListView, ByVal sPathOfXML As String)
        Try
            Dim myDataSet As DataSet = New DataSet
            Dim DT As DataTable = myDataSet.Tables.Add("LastDialed")
            For i As Integer = 0 To MyList.Columns.Count - 1
                DT.Columns.Add(MyList.Columns(i).Text)
            Next i

            Dim myRow As DataRow
            Dim NewRow As String()
            For i As Integer = 0 To MyList.Items.Count - 1
                ' Items whose text is "-1" are left out of the saved file.
                If MyList.Items(i).Text = "-1" Then
                Else

                    ' ReDim's bound is inclusive, so the array is one slot longer than the subitem
                    ' count, and the copy loop below stops one short of the upper bound. For
                    ' example, three subitems give NewRow(0..3) and fill cells 0..2. Subitem 0 is
                    ' the item's own text.
                    ReDim NewRow(MyList.Items(i).SubItems.Count)
                    With MyList.Items.Item(i)

                        For j As Integer = 0 To MyList.Items(i).SubItems.Count - 1
                            NewRow(j) = .SubItems(j).Text
                        Next j

                    End With
                    myRow = DT.NewRow
                    With myRow
                        For j As Integer = NewRow.GetLowerBound(0) To NewRow.GetUpperBound(0) - 1
                            .Item(j) = NewRow(j)
                        Next j
                    End With
                    DT.Rows.Add(myRow)
                End If
            Next i

            ' WriteXml replaces any existing file at this path.
            myDataSet.WriteXml(sPathOfXML)

        Catch ex As Exception
            Debug.Print(ex.Message)
            Call ErrorReporting.WriteToErrorLog("modXML", "ListViewToXml", ex.Message, Erl())
        End Try
    End Sub


End Module
