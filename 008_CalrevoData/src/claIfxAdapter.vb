' Wraps an Informix IfxDataAdapter and four IfxCommand objects, all bound to one claIfxConnection,
' behind the claDataAdapter interface. Callers register named parameters into bags, and
' BuildWriteCommands turns the insert, update and where bags into IfxParameter objects and
' generates the INSERT and UPDATE text. Fill and Update then attach the connection's current
' transaction, extract parameters at most once per adapter, and run the adapter. In the web data
' context, string columns are translated between Chr(199) on the database side and the euro sign
' in the DataSet, on read in Fill and on a copy of the data in Update. Both methods report failure
' by returning False with _ErrorMsg set rather than throwing.
Imports IBM.Data.Informix
Imports System.Text
Public Class claIfxAdapter
    Inherits claDataAdapter
    Private _oIfxAdapter As IfxDataAdapter
    Private _oIfxSelect As IfxCommand
    Private _oIfxInsert As IfxCommand
    Private _oIfxUpdate As IfxCommand
    Private _oIfxDelete As IfxCommand
    ''' <summary>
    ''' Each flag becomes True once its parameters are in place, and nothing in this class clears
    ''' it, so each extraction succeeds at most once per instance and later calls only assign
    ''' values.
    ''' </summary>
    Private _FillParametersOK As Boolean = False
    Private _WriteParametersOK As Boolean = False
    Private _DeleteParametersOK As Boolean = False

    ' Méthodes PUBLIC redéfinies
    Public Sub New(ByVal Connection As claIfxConnection)
        MyBase.New(Connection)
        _oIfxAdapter = New IfxDataAdapter
        _oIfxSelect = New IfxCommand
        _oIfxUpdate = New IfxCommand
        _oIfxInsert = New IfxCommand
        _oIfxDelete = New IfxCommand
        ' CommandTimeout is in seconds, so each statement may run up to 15 minutes.
        _oIfxSelect.CommandTimeout = 900
        _oIfxUpdate.CommandTimeout = 900
        _oIfxInsert.CommandTimeout = 900
        _oIfxDelete.CommandTimeout = 900

        _oIfxSelect.Connection = Connection.IfxConnection
        _oIfxUpdate.Connection = Connection.IfxConnection
        _oIfxInsert.Connection = Connection.IfxConnection
        _oIfxDelete.Connection = Connection.IfxConnection
        ' The adapter holds these same command objects, so text, parameters and transactions set
        ' on the fields later are what Fill and Update execute.
        _oIfxAdapter.SelectCommand = _oIfxSelect
        _oIfxAdapter.UpdateCommand = _oIfxUpdate
        _oIfxAdapter.InsertCommand = _oIfxInsert
        _oIfxAdapter.DeleteCommand = _oIfxDelete
        _Connection = Connection
    End Sub
    Public Overrides Function Fill(ByVal p_Dataset As DataSet) As Boolean
        ' Tables(0) is read before the fill, so the DataSet must already hold a table; only this
        ' first table gets the web character translation.
        Dim oTable As DataTable = p_Dataset.Tables(0)
        _ErrorMsg = ""
        ' The transaction is re-read on every call because the connection may begin or end one
        ' between calls; without it a command could keep a finished transaction.
        If _Connection.TransactionStarted Then
            _oIfxSelect.Transaction() = DirectCast(Me._Connection, claIfxConnection).IfxTransaction()
        Else
            _oIfxSelect.Transaction = Nothing
        End If

        ' ExtractParameters runs against the select text and bag only until it first succeeds; on
        ' failure nothing is executed and the text is put in the message.
        If Not _FillParametersOK Then
            If Not DirectCast(Me._Connection, claIfxConnection).ExtractParameters(_oIfxSelect, _SelectText, _BagSelectParameters) Then
                _ErrorMsg = "[Internal Error] extraction des parametres IfxSelect : " & _SelectText
                Return False
            End If
            _FillParametersOK = True
        End If

        ' Values are assigned on every call by key, which is the trimmed, lower-cased name given
        ' to AddSelectParameter, and start as "" until the caller changes them.
        If _ValSelectParameters.Count > 0 Then
            Dim idict As IDictionaryEnumerator = _ValSelectParameters.GetEnumerator
            While idict.MoveNext
                _oIfxSelect.Parameters.Item(idict.Key).value = idict.Value
            End While
        End If


        ' An IfxException is turned into a message by the connection's SetErrorMsg; any other
        ' exception contributes only its Message.
        Try
            _oIfxAdapter.Fill(p_Dataset)
        Catch ifxE As IfxException
            _ErrorMsg = DirectCast(Me._Connection, claIfxConnection).SetErrorMsg(ifxE)
            Return False
        Catch e As Exception
            _ErrorMsg = e.Message
            Return False
        End Try

        If DirectCast(Me._Connection, claIfxConnection).DataContext = eDataContext.Web Then
            'CECI EST UNE COOCHIE
            For Each oRow As DataRow In oTable.Rows
                ' The state is captured before the replacement because writing a cell would turn
                ' an Unchanged row into Modified.
                Dim oState As DataRowState = oRow.RowState
                For Each oCol As DataColumn In oTable.Columns
                    If oCol.DataType Is GetType(String) AndAlso Not IsDBNull(oRow(oCol.ColumnName)) Then
                        If oRow(oCol.ColumnName).ToString.IndexOf(Chr(199)) > -1 Then
                            oRow(oCol.ColumnName) = oRow(oCol.ColumnName).ToString.Replace(Chr(199), "€")
                        End If
                    End If
                Next
                ' Committing the replaced text keeps freshly loaded rows Unchanged, and makes the
                ' euro form their original value, which Update later has to reverse.
                If oState = DataRowState.Unchanged Then oRow.AcceptChanges()
            Next
        End If

        Return True

    End Function
    Public Overrides Function Update(ByVal p_Dataset As DataSet) As Boolean
        ' The adapter writes the copy, so the replacements below never show up in the caller's
        ' DataSet, and its row states are not reset by this call.
        Dim oTableCrypt As DataSet = p_Dataset.Copy
        Dim oTable As DataTable = oTableCrypt.Tables(0)
        _ErrorMsg = ""
        If _Connection.TransactionStarted Then
            _oIfxUpdate.Transaction() = DirectCast(Me._Connection, claIfxConnection).IfxTransaction
            _oIfxInsert.Transaction() = DirectCast(Me._Connection, claIfxConnection).IfxTransaction
            _oIfxDelete.Transaction() = DirectCast(Me._Connection, claIfxConnection).IfxTransaction
        Else
            _oIfxUpdate.Transaction = Nothing
            _oIfxInsert.Transaction = Nothing
            _oIfxDelete.Transaction = Nothing
        End If
        ' Insert and update share one flag, so if the update extraction succeeds but the insert
        ' one fails, both are attempted again next time.
        If Not _WriteParametersOK Then
            If Not DirectCast(Me._Connection, claIfxConnection).ExtractParameters(_oIfxUpdate, _UpdateText, _BagUpdateParameters) Then
                _ErrorMsg = "[Internal Error] extraction des parametres IfxUpdate : " & _UpdateText
                Return False
            End If
            If Not DirectCast(Me._Connection, claIfxConnection).ExtractParameters(_oIfxInsert, _InsertText, _BagInsertParameters) Then
                _ErrorMsg = "[Internal Error] extraction des parametres IfxInsert : " & _InsertText
                Return False
            End If
            _WriteParametersOK = True
        End If
        ' Delete extraction has its own flag, so a failure here does not repeat the insert and
        ' update extraction on the next call.
        If Not _DeleteParametersOK Then
            If Not DirectCast(Me._Connection, claIfxConnection).ExtractParameters(_oIfxDelete, _DeleteText, _BagDeleteParameters) Then
                _ErrorMsg = "[Internal Error] extraction des parametres IfxDelete : " & _DeleteText
                Return False
            End If
            _DeleteParametersOK = True
        End If
        If DirectCast(Me._Connection, claIfxConnection).DataContext = eDataContext.Web Then
            For Each oRow As DataRow In oTable.Rows
                ' Fill accepts the euro sign as the original value, which the WHERE parameters
                ' send: changed and deleted rows get Chr(199) back in their original values.
                If oRow.RowState = DataRowState.Modified Or oRow.RowState = DataRowState.Deleted Then
                    Dim aValues() As Object = Nothing
                    ' Only Modified rows need their current values saved; a deleted row has none
                    ' to keep.
                    If oRow.RowState = DataRowState.Modified Then aValues = oRow.ItemArray
                    ' RejectChanges restores the original values, and for a deleted row it also
                    ' undoes the deletion, so the originals can be edited.
                    oRow.RejectChanges()
                    For Each oCol As DataColumn In oTable.Columns
                        If oCol.DataType Is GetType(String) AndAlso Not IsDBNull(oRow(oCol.ColumnName)) Then
                            oRow(oCol.ColumnName) = oRow(oCol.ColumnName).ToString.Replace("€", Chr(199))
                        End If
                    Next
                    ' Accepting makes the converted text the original version, which parameters
                    ' marked Original read for the WHERE clause.
                    oRow.AcceptChanges()
                    ' Re-applying the saved values leaves the row Modified again, and Delete marks
                    ' it Deleted again, so the adapter still sends the same kind of statement.
                    If aValues Is Nothing Then oRow.Delete() Else oRow.ItemArray = aValues
                End If
                ' This also catches rows just restored above: a Modified row gets the euro sign
                ' replaced in its current values, the ones sent to SET or VALUES.
                If oRow.RowState = DataRowState.Added Or oRow.RowState = DataRowState.Modified Then
                    For Each oCol As DataColumn In oTable.Columns
                        If oCol.DataType Is GetType(String) AndAlso Not IsDBNull(oRow(oCol.ColumnName)) Then
                            If oRow(oCol.ColumnName).ToString.IndexOf("€") > -1 Then
                                oRow(oCol.ColumnName) = oRow(oCol.ColumnName).ToString.Replace("€", Chr(199))
                            End If
                        End If
                    Next
                End If

            Next
        End If

        Try
            _oIfxAdapter.Update(oTableCrypt)
            Return True
        Catch ifxE As IfxException
            _ErrorMsg = DirectCast(Me._Connection, claIfxConnection).SetErrorMsg(ifxE)
            Return False
        Catch e As Exception
            _ErrorMsg = e.Message
            Return False
        End Try

    End Function
    Public Overrides Sub AddTableMappings(ByVal DatasetTable As String)
        ' The counter is raised before use, so the name is "Table" only when it reaches 0 here; a
        ' value of 2 gives "Table2", the name the adapter gives its third result set.
        _IdxTableMappings += 1
        Dim vTable As String = IIf(_IdxTableMappings = 0, "Table", "Table" & _IdxTableMappings.ToString)
        _oIfxAdapter.TableMappings.Add(vTable, DatasetTable)
    End Sub
    Public Overrides Sub AddSelectParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oParam As New claBagParameter
        ' Names are trimmed and lower-cased, so "Id " and "id" give the same key; the column is
        ' only trimmed.
        oParam.Name = Name.Trim.ToLower
        oParam.type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        _BagSelectParameters.Add(oParam.Name, oParam)
        ' Registering the name here lets Fill find a value for every select parameter, even when
        ' the caller never sets one.
        _ValSelectParameters.Add(oParam.Name, "")
    End Sub
    Public Overrides Sub AddUpdateParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oParam As New claBagParameter
        oParam.Name = Name.Trim.ToLower
        oParam.type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        _BagUpdateParameters.Add(oParam.Name, oParam)
    End Sub
    Public Overrides Sub AddInsertParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oParam As New claBagParameter
        oParam.Name = Name.Trim.ToLower
        oParam.type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        _BagInsertParameters.Add(oParam.Name, oParam)
    End Sub
    Public Overrides Sub AddDeleteParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oParam As New claBagParameter
        oParam.Name = Name.Trim.ToLower
        oParam.type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        _BagDeleteParameters.Add(oParam.Name, oParam)
    End Sub
    Public Overrides Sub AddWriteParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        ' One call registers the same parameter for both INSERT and UPDATE, so it appears in the
        ' column list of each.
        AddInsertParameter(Name, Column, Type, Original)
        AddUpdateParameter(Name, Column, Type, Original)
    End Sub
    Public Overrides Sub AddWhereParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oParam As New claBagParameter
        oParam.Name = Name.Trim.ToLower
        oParam.type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        ' Where parameters go into an unkeyed collection, so their order is the order in which
        ' they were added, and that order decides the WHERE clause.
        _BagWhereParameters.Add(oParam)
    End Sub
    Public Overrides Sub BuildWriteCommands()
        Dim idict As IDictionaryEnumerator
        Dim oParam As claBagParameter
        Dim sqlstr As System.Text.StringBuilder
        Dim ienum As IEnumerator
        Dim ifxparam As IfxParameter
        Dim idx As Integer

        ' The table name for the generated SQL comes from the first mapping, so without any
        ' mapping no command is built.
        If _oIfxAdapter.TableMappings.Count = 0 Then Exit Sub

        ' génération du sqlnight
        idict = _BagInsertParameters.GetEnumerator
        While idict.MoveNext
            oParam = idict.Value
            ifxparam = New IfxParameter
            ifxparam.ParameterName = oParam.Name
            ifxparam.IfxType = claIfxConnection.IfxDataType(oParam.type)
            ifxparam.SourceColumn = oParam.Column
            ' Original makes the parameter read the row's original version instead of the current
            ' one.
            ifxparam.SourceVersion = IIf(oParam.Original = True, DataRowVersion.Original, DataRowVersion.Current)
            _oIfxInsert.Parameters.Add(ifxparam)
        End While
        idict = _BagUpdateParameters.GetEnumerator
        While idict.MoveNext
            oParam = idict.Value
            ifxparam = New IfxParameter
            ifxparam.ParameterName = oParam.Name
            ifxparam.IfxType = claIfxConnection.IfxDataType(oParam.type)
            ifxparam.SourceColumn = oParam.Column
            ifxparam.SourceVersion = IIf(oParam.Original = True, DataRowVersion.Original, DataRowVersion.Current)
            _oIfxUpdate.Parameters.Add(ifxparam)
        End While

        If _oIfxInsert.Parameters.Count > 0 Then
            ' Génération requete insert
            sqlstr = New StringBuilder("INSERT INTO ")
            ' The DataSet table name of the first mapping is used directly as the database table
            ' name.
            sqlstr.Append(_oIfxAdapter.TableMappings.Item(0).DataSetTable)
            With _oIfxInsert
                sqlstr.Append(" (")
                sqlstr.Append(.Parameters(0).SourceColumn)
                For idx = 1 To .Parameters.Count - 1
                    sqlstr.Append(",")
                    sqlstr.Append(.Parameters(idx).SourceColumn)
                Next
                ' The column list and the ? markers both follow the Parameters collection, so two
                ' parameters a and b give "INSERT INTO tbl (a,b) VALUES (?,?)".
                sqlstr.Append(") VALUES (?")
                For idx = 1 To .Parameters.Count - 1
                    sqlstr.Append(",?")
                Next
                sqlstr.Append(")")
            End With
            _InsertText = sqlstr.ToString
        End If

        If _oIfxUpdate.Parameters.Count > 0 Then
            ' Génération requete update
            Dim sqlset As System.Text.StringBuilder = New StringBuilder
            Dim sqlwhere As System.Text.StringBuilder = New StringBuilder
            For idx = 0 To _oIfxUpdate.Parameters.Count - 1
                If sqlset.Length = 0 Then
                    sqlset.Append(" SET ")
                    sqlset.Append(_oIfxUpdate.Parameters(idx).SourceColumn)
                    sqlset.Append("=?")
                Else
                    sqlset.Append(",")
                    sqlset.Append(_oIfxUpdate.Parameters(idx).SourceColumn)
                    sqlset.Append("=?")
                End If
            Next

            If _BagWhereParameters.Count > 0 Then
                ienum = _BagWhereParameters.GetEnumerator
                While ienum.MoveNext
                    oParam = ienum.Current
                    If sqlwhere.Length = 0 Then
                        sqlwhere.Append(" WHERE ")
                        sqlwhere.Append(oParam.Column)
                        sqlwhere.Append("=?")
                    Else
                        sqlwhere.Append(" AND ")
                        sqlwhere.Append(oParam.Column)
                        sqlwhere.Append("=?")
                    End If
                    ' Where parameters are appended after all the SET parameters, matching the ?
                    ' markers, which appear in SET first and then in WHERE.
                    ifxparam = New IfxParameter
                    ifxparam.ParameterName = oParam.Name
                    ifxparam.IfxType = claIfxConnection.IfxDataType(oParam.type)
                    ifxparam.SourceColumn = oParam.Column
                    ifxparam.SourceVersion = IIf(oParam.Original = True, DataRowVersion.Original, DataRowVersion.Current)
                    _oIfxUpdate.Parameters.Add(ifxparam)
                End While
            End If
            ' With update columns a and b and where column id, this gives "UPDATE tbl SET a=?,b=?
            ' WHERE id=?"; with no where parameters there is no WHERE clause.
            _UpdateText = "UPDATE " & _oIfxAdapter.TableMappings.Item(0).DataSetTable & sqlset.ToString & sqlwhere.ToString
        End If

        ' Affectations des textes dans les Command
        _oIfxUpdate.CommandText = Me._UpdateText
        _oIfxInsert.CommandText = Me._InsertText
        ' Setting the flag stops Update from calling ExtractParameters for insert and update, so
        ' the parameters built here are used as they are.
        _WriteParametersOK = True

    End Sub
End Class
