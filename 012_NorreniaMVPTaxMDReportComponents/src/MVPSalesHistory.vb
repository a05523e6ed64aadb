' A user control that gathers the criteria for a sales history report: a begin and end date plus
' two pick lists, owner-occupied types and land use group codes, each shown as an available list
' and a selected list. On load it reads categories 3500 and 1860 from t_systype and fills the
' available lists, with each row's description as the item text and its mtypecode in the item Tag.
' The move buttons copy items between the paired lists and keep the Tag. Reading Parameters turns
' the selected Tags into quoted, comma-separated lists and builds a readable criteria string, both
' stored in the shared rp instance.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Text

Public Class MVPSalesHistory
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Created on the first read of Parameters if the setter has not supplied one. Each read
    ''' rewrites the same keys, so any other entries a caller put in through the setter are kept.
    ''' </summary>
    Private rp As ReportParameters


    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    ''' <summary>
    ''' The getter builds its result from the current state of the controls on every call, so it
    ''' must be read after the user has finished choosing.
    ''' </summary>
    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim sb As StringBuilder = Nothing
            Dim sCriteria As String = Nothing
            Dim sbOwnerOccDesc As StringBuilder = Nothing

            Dim currentItem As ListViewItem
            Dim currentSelItem As ListViewItem

            If (rp Is Nothing) Then
                rp = New ReportParameters
            End If

            ' ToShortDateString formats with the current culture, so the parameter text depends on
            ' the machine's regional settings.
            rp("p_dtBegin") = mcStart.Value.ToShortDateString()
            sCriteria = "Begin Date = " & rp("p_dtBegin")

            rp("p_dtEnd") = mcEnd.Value.ToShortDateString()
            sCriteria = sCriteria & ", End Date = " & rp("p_dtEnd")

            sbOwnerOccDesc = New StringBuilder
            ' With nothing selected, the parameter becomes the fixed quoted value ':' instead of
            ' an empty list.
            If lvwOwnerOccDescSelected.Items.Count = 0 Then
                sbOwnerOccDesc.Append("':'")
            Else
                ' Each Tag is trimmed and wrapped in single quotes. When there is more than one
                ' item, each one is followed by a comma. For example, Tags "A" and "B" give
                ' 'A','B', before the trim below.
                For Each currentItem In lvwOwnerOccDescSelected.Items
                    If lvwOwnerOccDescSelected.Items.Count = 1 Then
                        sbOwnerOccDesc.Append("'" & currentItem.Tag.ToString().Trim & "'")
                    Else
                        sbOwnerOccDesc.Append("'" & currentItem.Tag.ToString().Trim & "',")
                    End If
                Next

                'Ocpn Typ_Cde
                If lvwOwnerOccDescSelected.Items.Count > 1 Then
                    ' Drops the trailing comma left by the multi-item branch, so 'A','B', becomes
                    ' 'A','B'. A single item never received a comma, which is why this runs only
                    ' when the count is above 1.
                    sbOwnerOccDesc.Remove(sbOwnerOccDesc.ToString.Length - 1, 1)
                End If
            End If
            ' The quoted form is stored first. The Replace on the next line changes only the
            ' builder afterwards, so swapping these two lines would strip the quotes from the
            ' parameter as well.
            rp("p_OwnOccTypes") = sbOwnerOccDesc.ToString()
            sbOwnerOccDesc.Replace("'", String.Empty)
            ' Without quotes the display reads A,B, and an empty selection shows as ':'.
            sCriteria = sCriteria & ", Owner Occupied Types = " & sbOwnerOccDesc.ToString

            sb = New StringBuilder
            ' Follows the same quoting, comma and placeholder rules as the owner-occupied list
            ' above, here applied to the selected land use group Tags.
            If lvwSelectedLUGCodes.Items.Count = 0 Then
                sb.Append("':'")
            Else

                For Each currentSelItem In lvwSelectedLUGCodes.Items
                    If lvwSelectedLUGCodes.Items.Count = 1 Then
                        sb.Append("'" & currentSelItem.Tag.ToString().Trim & "'")
                    Else
                        sb.Append("'" & currentSelItem.Tag.ToString().Trim & "',")
                    End If
                Next

                'LUG Values
                If lvwSelectedLUGCodes.Items.Count > 1 Then
                    sb.Remove(sb.ToString.Length - 1, 1)
                End If
            End If
            ' Stored in quoted form before the Replace below removes the quotes for the criteria
            ' text.
            rp("p_LUGCodes") = sb.ToString()
            sb.Replace("'", String.Empty)
            sCriteria = sCriteria & ", Land Use Group Codes = " & sb.ToString

            ' Produces text such as "Begin Date = d1, End Date = d2, Owner Occupied Types = A,B,
            ' Land Use Group Codes = X". Unlike the other keys, it is written with an explicit
            ' STRING type.
            rp("Criteria", ReportParameters.Types.STRING) = sCriteria
            ' Always set to a single space. This control offers no way to choose a tax year.
            rp("PayableTaxYear", ReportParameters.Types.STRING) = " "

            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing, which matches ReturnsSql returning False and ReturnsParameters returning
    ''' True.
    ''' </summary>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

#Region "Private data access methods"

    ''' <summary>
    ''' Runs the given SQL text through an OracleDataAdapter and returns the first table of the
    ''' filled DataSet. The connection is fetched from the parent form's FactoryCallback by late
    ''' binding, so it only works when the control is hosted on a form that exposes that member.
    ''' </summary>
    Private Function ExecuteDataset(ByVal sXML As String) As DataTable
        Dim conn As OracleClient.OracleConnection = Nothing
        Dim daSQL As OracleClient.OracleDataAdapter = Nothing
        Dim oReturn As DataTable = Nothing
        Dim ds As DataSet = Nothing
        Try

            conn = CObj(Me.ParentForm).FactoryCallback.DataConnection
            ' DataAdapter.Fill opens a closed connection itself and closes it again afterwards, so
            ' the connection does not need to be opened beforehand.
            daSQL = New OracleDataAdapter(sXML, conn)
            ds = New DataSet

            ' A query that returns no rows still creates Tables(0), with its columns and zero
            ' rows.
            daSQL.Fill(ds)
            oReturn = ds.Tables(0)

        Catch ex As Exception
            Throw ex
        Finally
            ' Only the local reference is cleared; the connection is neither closed nor disposed
            ' here, because it comes from the parent form's factory.
            If Not conn Is Nothing Then
                conn = Nothing
            End If

            If Not daSQL Is Nothing Then
                daSQL.Dispose()
                daSQL = Nothing
            End If

            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If

        End Try
        Return oReturn
    End Function

#End Region

    ''' <summary>
    ''' Loads both available lists once, when the control is loaded. The Tag values set here are the
    ''' codes that Parameters later sends.
    ''' </summary>
    Private Sub MVPSalesHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sb As StringBuilder = Nothing
        Dim Dr As DataRow
        Dim dt As DataTable = Nothing
        Dim dtClone As DataTable = Nothing
        Dim dv As DataView = Nothing

        Dim itm As ListViewItem = Nothing
        Dim itm1 As ListViewItem = Nothing

        Try
            sb = New StringBuilder
            With sb
                .Append("Select t.msystypecategoryid, t.msystypeid, t.mtypecode, t.mdescr from t_systype t").Append(Space(1))
                ' Fetches both categories in one query; the two DataViews below split them apart.
                .Append("Where t.msystypecategoryid in (1860,3500)").Append(Space(1))
                .Append("Order By t.msystypecategoryid")
            End With

            'Populate Tables of Data
            dt = ExecuteDataset(sb.ToString)

            ' Clone copies only the schema, and ImportRow then copies each row's values into the
            ' new table.
            dtClone = dt.Clone()
            For Each Dr In dt.Rows
                dtClone.ImportRow(Dr)
            Next

            dv = New DataView(dtClone)
            dv.Sort = "msystypecategoryid"
            ' The rows of category 3500 fill the owner-occupied lists.
            dv.RowFilter = "msystypecategoryid=3500"

            'Populate ListView for Owner Occupant Types
            Me.lvwOwnerOccDescAvail.Columns.Clear()
            Me.lvwOwnerOccDescAvail.View = View.Details
            ' Each list view has a single detail column, 336 pixels wide.
            Me.lvwOwnerOccDescAvail.Columns.Add("Description", 336, HorizontalAlignment.Left)

            Me.lvwOwnerOccDescSelected.Columns.Clear()
            Me.lvwOwnerOccDescSelected.View = View.Details
            Me.lvwOwnerOccDescSelected.Columns.Add("Description", 336, HorizontalAlignment.Left)
            For Each DroweView As DataRowView In dv
                ' DataRowView lookups by column name fall back to case-insensitive matching, so
                ' "MTYPECODE" and "mdescr" both resolve against the query's columns.
                itm1 = Me.lvwOwnerOccDescAvail.Items.Add(CType(DroweView("mdescr"), String))
                itm1.Tag = CType(DroweView("MTYPECODE"), String)
            Next

            dv = Nothing

            'Populate ListView for Land Use Group Types
            dv = New DataView(dtClone)
            dv.Sort = "msystypecategoryid"
            ' The rows of category 1860 fill the land use group lists.
            dv.RowFilter = "msystypecategoryid=1860"

            Me.lvwLUGCodes.Columns.Clear()
            Me.lvwLUGCodes.View = View.Details
            Me.lvwLUGCodes.Columns.Add("Description", 336, HorizontalAlignment.Left)

            Me.lvwSelectedLUGCodes.Columns.Clear()
            Me.lvwSelectedLUGCodes.View = View.Details
            Me.lvwSelectedLUGCodes.Columns.Add("Description", 336, HorizontalAlignment.Left)

            For Each DroweView As DataRowView In dv
                itm = Me.lvwLUGCodes.Items.Add(CType(DroweView("mdescr"), String))
                itm.Tag = CType(DroweView("MTYPECODE"), String)
            Next
            sb.Length = 0

            dv = Nothing
        Catch ex As Exception
            Throw ex
        Finally

            ' The tables can be disposed here because the list items already hold their own text
            ' and Tag strings.
            If Not dt Is Nothing Then
                dt.Dispose()
                dt = Nothing
            End If

            If Not dtClone Is Nothing Then
                dtClone.Dispose()
                dtClone = Nothing
            End If

            If Not dv Is Nothing Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates new items in the destination instead of moving the existing ones, because a
    ''' ListViewItem that already belongs to one ListView cannot be added to another. Clearing the
    ''' source afterwards leaves each code in only one of the two lists.
    ''' </summary>
    Private Sub cmdMoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveAll.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem
        Try
            If (lvwLUGCodes.Items.Count > 0) Then
                For Each currentItem In lvwLUGCodes.Items
                    itm = lvwSelectedLUGCodes.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                Next
                lvwLUGCodes.Items.Clear()
            End If
            ' Puts the focus on the list that just received the items.
            lvwSelectedLUGCodes.Select()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of cmdMoveAll: copies every selected land use item back to the available list, then
    ''' clears the selected list.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem
        Try
            If (lvwSelectedLUGCodes.Items.Count > 0) Then
                For Each currentItem In lvwSelectedLUGCodes.Items
                    itm = lvwLUGCodes.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                Next
                lvwSelectedLUGCodes.Items.Clear()
            End If
            lvwLUGCodes.Select()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Moves only the highlighted land use items, copying each one's text and Tag and removing it
    ''' from the available list. The count check skips the work when the list is empty.
    ''' </summary>
    Private Sub cmdMoveSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveSelected.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem

        Try
            If lvwLUGCodes.Items.Count > 0 Then
                For Each currentItem In lvwLUGCodes.SelectedItems
                    itm = lvwSelectedLUGCodes.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                    lvwLUGCodes.Items.Remove(currentItem)

                Next
                ' Clears any leftover selection and repaints the source list.
                lvwLUGCodes.SelectedItems.Clear()
                lvwLUGCodes.Refresh()
            End If
            lvwSelectedLUGCodes.Select()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of cmdMoveSelected, moving highlighted items from the selected land use list back to
    ''' the available one.
    ''' </summary>
    Private Sub cmdRemoveSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveSelected.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem

        Try
            If (lvwSelectedLUGCodes.Items.Count > 0) Then
                For Each currentItem In lvwSelectedLUGCodes.SelectedItems
                    itm = lvwLUGCodes.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                    lvwSelectedLUGCodes.Items.Remove(currentItem)

                Next
                lvwSelectedLUGCodes.SelectedItems.Clear()
                lvwSelectedLUGCodes.Refresh()
            End If
            lvwLUGCodes.Select()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The same move-all logic as cmdMoveAll, applied to the owner-occupied pair of lists.
    ''' </summary>
    Private Sub cmdMoveAllOwnerOcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveAllOwnerOcc.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem
        Try
            If (lvwOwnerOccDescAvail.Items.Count > 0) Then
                For Each currentItem In lvwOwnerOccDescAvail.Items
                    itm = lvwOwnerOccDescSelected.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                Next
                lvwOwnerOccDescAvail.Items.Clear()
            End If
            lvwOwnerOccDescSelected.Select()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns every selected owner-occupied item to the available list, then empties the selected
    ''' list.
    ''' </summary>
    Private Sub cmdRemoveAllOwnerOcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAllOwnerOcc.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem
        Try
            If (lvwOwnerOccDescSelected.Items.Count > 0) Then
                For Each currentItem In lvwOwnerOccDescSelected.Items
                    itm = lvwOwnerOccDescAvail.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                Next
                lvwOwnerOccDescSelected.Items.Clear()
            End If
            lvwOwnerOccDescAvail.Select()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Moves the highlighted owner-occupied items into the selected list, using the same
    ''' copy-then-remove steps as the land use version.
    ''' </summary>
    Private Sub cmdMoveSelectedOwnerOcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveSelectedOwnerOcc.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem

        Try
            If lvwOwnerOccDescAvail.Items.Count > 0 Then
                For Each currentItem In lvwOwnerOccDescAvail.SelectedItems
                    itm = lvwOwnerOccDescSelected.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                    lvwOwnerOccDescAvail.Items.Remove(currentItem)

                Next
                lvwOwnerOccDescAvail.SelectedItems.Clear()
                lvwOwnerOccDescAvail.Refresh()
            End If
            lvwOwnerOccDescSelected.Select()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Moves the highlighted owner-occupied items back to the available list, then clears the
    ''' selection and repaints.
    ''' </summary>
    Private Sub cmdRemoveSelectedOwnerOcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveSelectedOwnerOcc.Click
        Dim itm As ListViewItem = Nothing
        Dim currentItem As ListViewItem

        Try
            If (lvwOwnerOccDescSelected.Items.Count > 0) Then
                For Each currentItem In lvwOwnerOccDescSelected.SelectedItems
                    itm = lvwOwnerOccDescAvail.Items.Add(currentItem.Text)
                    itm.Tag = currentItem.Tag
                    lvwOwnerOccDescSelected.Items.Remove(currentItem)

                Next
                lvwOwnerOccDescSelected.SelectedItems.Clear()
                lvwOwnerOccDescSelected.Refresh()
            End If
            lvwOwnerOccDescAvail.Select()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
