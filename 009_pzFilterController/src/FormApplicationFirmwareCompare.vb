Public Class FormApplicationFirmwareCompare
    Private mdicSource As Dictionary(Of String, String)
    Private mdicRead As Dictionary(Of String, String)

    ''' <summary>
    ''' The dictionaries are kept by reference and are only read when LoadComparison runs, so
    ''' entries changed before that call show up in the grid.
    ''' </summary>
    Public Sub New(ByVal dicSource As Dictionary(Of String, String), ByVal dicRead As Dictionary(Of String, String))
        mdicSource = dicSource
        mdicRead = dicRead
        InitializeComponent()
    End Sub

    Public Sub LoadComparison()
        ' show progress form
        Dim objProgress As New formProgress() With {
            .StartPosition = FormStartPosition.CenterScreen
        }
        objProgress.Show()
        objProgress.Info = "Updating comparison reults"

        Dim strKey As String
        Dim intMax As Integer

        ' find largest key count
        If (mdicSource.Keys.Count = mdicRead.Keys.Count) OrElse (mdicSource.Keys.Count > mdicRead.Keys.Count) Then
            ' One row is made per entry of the longer dictionary; with both empty the loop never
            ' runs and nothing is divided by zero.
            intMax = mdicSource.Keys.Count
        Else
            intMax = mdicRead.Keys.Count
        End If

        ' extract the dictionary keys into lists for easy indexing
        ' because the keys should be in the same order now, this will be a whole lot easier
        Dim lstSourceKeys As List(Of String) = mdicSource.Keys.ToList()
        ' Rows pair keys by position, not by name, so one setting missing from either side shifts
        ' every later row out of line and marks it red.
        Dim lstReadKeys As List(Of String) = mdicRead.Keys.ToList()

        'add items to comparison grid
        Dim objRow As DataGridViewRow
        ' Progress tops out below 100 percent, e.g. 4 rows report 0, 25, 50 and 75.
        For intIndex As Integer = 0 To intMax - 1

            ' update progress
            objProgress.HandleProgressUpdate((intIndex * 100) \ intMax)

            ' add new item to list
            Me.dgvApplication.Rows.Add()
            ' The row index is taken to equal the loop index, so the grid must be empty when this
            ' method starts.
            objRow = Me.dgvApplication.Rows(intIndex)

            ' fill in the data
            If (intIndex < mdicSource.Keys.Count) Then
                ' get the source key
                strKey = lstSourceKeys(intIndex)
                ' fill in the cells
                objRow.Cells(0).Value = strKey
                ' The key comes from the same dictionary's Keys, so this lookup always finds it.
                objRow.Cells(1).Value = mdicSource(strKey)
            End If
            If (intIndex < mdicRead.Keys.Count) Then
                ' get the destination keys
                strKey = lstReadKeys(intIndex)
                ' fill in the cells
                objRow.Cells(2).Value = strKey
                objRow.Cells(3).Value = mdicRead(strKey)
            End If

            ' compare and update highlighting
            If CStr(objRow.Cells(0).Value) <> CStr(objRow.Cells(2).Value) Then
                ' Cells past the end of the shorter dictionary stay Nothing, which CStr turns into
                ' an empty string, so such rows always compare unequal.
                objRow.Cells(0).Style.BackColor = Color.Red
                objRow.Cells(2).Style.BackColor = Color.Red
            Else
                objRow.Cells(0).Style.BackColor = Color.White
                objRow.Cells(2).Style.BackColor = Color.White
            End If
            If CStr(objRow.Cells(1).Value) <> CStr(objRow.Cells(3).Value) Then
                objRow.Cells(1).Style.BackColor = Color.Red
                objRow.Cells(3).Style.BackColor = Color.Red
            Else
                objRow.Cells(1).Style.BackColor = Color.White
                objRow.Cells(3).Style.BackColor = Color.White
            End If
        Next

        objProgress.Close()

    End Sub


End Class
