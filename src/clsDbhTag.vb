Partial Friend NotInheritable Class clsDbhTag

#Region "Insert Method"

    ''' <summary>
    ''' Inserts one row into hTag with one column per argument. Each string that is Nothing and each
    ''' Nullable without a value is stored as NULL. guidTagID is not nullable, so it is always
    ''' stored as passed, including Guid.Empty. g_strConnectionString must be set before this is
    ''' called.
    ''' </summary>
    Friend Shared Sub Insert(ByVal guidTagID As System.Guid, _
                             ByVal strTagTagNo As String, _
                             ByVal strTagRFiD As String, _
                             ByVal strTagARGTReferenceNo As String, _
                             ByVal strTagLocationCode As String, _
                             ByVal strTagTestModel As String, _
                             ByVal strTagPaddockNo As String, _
                             ByVal intTagSeason As Nullable(Of Integer), _
                             ByVal strTagLotNo As String, _
                             ByVal strTagLevel As String, _
                             ByVal intTagSubAreaNo As Nullable(Of Integer), _
                             ByVal intTagGroupNo As Nullable(Of Integer), _
                             ByVal intTagBaleNo As Nullable(Of Integer), _
                             ByVal intTagNoofBales As Nullable(Of Integer), _
                             ByVal intTagNoofCores As Nullable(Of Integer), _
                             ByVal dblTagTotalCoreWgt As Nullable(Of Double), _
                             ByVal intTagNoofBaleTags As Nullable(Of Integer), _
                             ByVal intTagNoofTestLabels As Nullable(Of Integer), _
                             ByVal strTagCancelled As String, _
                             ByVal strTagTestResult As String, _
                             ByVal strTagTestLinesGenerated As String, _
                             ByVal strTagDescription As String, _
                             ByVal strTagInspector As String, _
                             ByVal strTagScheduledInspectionDate As String, _
                             ByVal intTagGrowerNo As Nullable(Of Integer), _
                             ByVal strTagGrowerName As String, _
                             ByVal strTagPaddockName As String, _
                             ByVal intTagPrintSequence As Nullable(Of Integer), _
                             ByVal strTagPrintSet As String, _
                             ByVal strTagReceipted As String, _
                             ByVal dtTagDateCreated As Nullable(Of Date), _
                             ByVal dtTagTimeCreated As Nullable(Of Date), _
                             ByVal strTagUserCreated As String, _
                             ByVal strTagGPSMappingRequired As String, _
                             ByVal strTagGPSMappingCompleted As String, _
                             ByVal dtTagImportedDate As Nullable(Of Date), _
                             ByVal blnTagSentToNav As Nullable(Of Boolean))

        ' Used as the prefix of the error message. It must be kept in step with the class and
        ' method name if either is renamed.
        Const THIS_METHOD_NAME As String = "clsDbhTag.Insert"

        ' The column list and the VALUES list in strSQL are matched by position, so a new column
        ' must be added to both lists at the same place. Parameters are matched to placeholders by
        ' name, so the order of the Add calls below does not matter, but every placeholder needs
        ' exactly one Add.
        Dim strSQL As String

        ' The whole body is inside the Try, so errors from building the command and opening the
        ' connection are reported with the same context as errors from the INSERT.
        Try

            '// Build up the SQL statement

            strSQL = "INSERT INTO [hTag] ([TagID], [TagTagNo], [TagRFiD], [TagARGTReferenceNo], [TagLocationCode], " & _
                     "[TagTestModel], [TagPaddockNo], [TagSeason], [TagLotNo], [TagLevel], [TagSubAreaNo], " & _
                     "[TagGroupNo], [TagBaleNo], [TagNoofBales], [TagNoofCores], [TagTotalCoreWgt], [TagNoofBaleTags], " & _
                     "[TagNoofTestLabels], [TagCancelled], [TagTestResult], [TagTestLinesGenerated], [TagDescription], " & _
                     "[TagInspector], [TagScheduledInspectionDate], [TagGrowerNo], [TagGrowerName], [TagPaddockName], " & _
                     "[TagPrintSequence], [TagPrintSet], [TagReceipted], [TagDateCreated], [TagTimeCreated], " & _
                     "[TagUserCreated], [TagGPSMappingRequired], [TagGPSMappingCompleted], [TagImportedDate], [TagSentToNav]) " & _
                     "VALUES (@TagID, @TagTagNo, @TagRFiD, @TagARGTReferenceNo, @TagLocationCode, @TagTestModel, @TagPaddockNo, " & _
                     "@TagSeason, @TagLotNo, @TagLevel, @TagSubAreaNo, @TagGroupNo, @TagBaleNo, @TagNoofBales, @TagNoofCores, " & _
                     "@TagTotalCoreWgt, @TagNoofBaleTags, @TagNoofTestLabels, @TagCancelled, @TagTestResult, @TagTestLinesGenerated, " & _
                     "@TagDescription, @TagInspector, @TagScheduledInspectionDate, @TagGrowerNo, @TagGrowerName, @TagPaddockName, " & _
                     "@TagPrintSequence, @TagPrintSet, @TagReceipted, @TagDateCreated, @TagTimeCreated, @TagUserCreated, @TagGPSMappingRequired, " & _
                     "@TagGPSMappingCompleted, @TagImportedDate, @TagSentToNav)"

            '// Open connection to the database

            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection is opened explicitly because ExecuteNonQuery needs an open
                ' connection. A failure to open is caught below and wrapped like any other error.
                sqlConnection.Open()

                '// Dimension the SQLCommand object

                Using sqlCommand As New System.Data.SqlClient.SqlCommand(strSQL, sqlConnection)

                    '// Build the query parameters

                    sqlCommand.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID
                    If (strTagTagNo Is Nothing) Then
                        ' DBNull.Value is needed to send SQL NULL. A parameter whose Value is
                        ' Nothing is treated as not supplied, and the INSERT fails. Only Nothing
                        ' becomes NULL: an empty string is stored as an empty string.
                        sqlCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        ' VarChar parameters are given no size, so ADO.NET takes the size from the
                        ' length of each value. A value longer than the column causes the INSERT
                        ' to fail instead of being cut short here.
                        sqlCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = strTagTagNo
                    End If
                    If (strTagRFiD Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = strTagRFiD
                    End If
                    If (strTagARGTReferenceNo Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = strTagARGTReferenceNo
                    End If
                    If (strTagLocationCode Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = strTagLocationCode
                    End If
                    If (strTagTestModel Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = strTagTestModel
                    End If
                    If (strTagPaddockNo Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = strTagPaddockNo
                    End If
                    If Not intTagSeason.HasValue Then
                        sqlCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' This branch runs only when HasValue is true. Assigning the Nullable to
                        ' the Object Value boxes the underlying Integer. The other Nullable
                        ' branches below follow the same pattern.
                        sqlCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = intTagSeason
                    End If
                    If (strTagLotNo Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = strTagLotNo
                    End If
                    If (strTagLevel Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = strTagLevel
                    End If
                    If Not intTagSubAreaNo.HasValue Then
                        sqlCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = intTagSubAreaNo
                    End If
                    If Not intTagGroupNo.HasValue Then
                        sqlCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = intTagGroupNo
                    End If
                    If Not intTagBaleNo.HasValue Then
                        sqlCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = intTagBaleNo
                    End If
                    If Not intTagNoofBales.HasValue Then
                        sqlCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = intTagNoofBales
                    End If
                    If Not intTagNoofCores.HasValue Then
                        sqlCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = intTagNoofCores
                    End If
                    If Not dblTagTotalCoreWgt.HasValue Then
                        sqlCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = DBNull.Value
                    Else
                        ' SqlDbType.Float maps to SQL float, which is an 8-byte double. The Double
                        ' weight is therefore sent without narrowing.
                        sqlCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = dblTagTotalCoreWgt
                    End If
                    If Not intTagNoofBaleTags.HasValue Then
                        sqlCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = intTagNoofBaleTags
                    End If
                    If Not intTagNoofTestLabels.HasValue Then
                        sqlCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = intTagNoofTestLabels
                    End If
                    If (strTagCancelled Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = strTagCancelled
                    End If
                    If (strTagTestResult Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = strTagTestResult
                    End If
                    If (strTagTestLinesGenerated Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = strTagTestLinesGenerated
                    End If
                    If (strTagDescription Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = strTagDescription
                    End If
                    If (strTagInspector Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = strTagInspector
                    End If
                    If (strTagScheduledInspectionDate Is Nothing) Then
                        ' The scheduled inspection date is passed as text, not as a date, so no
                        ' date parsing or range check happens here. The column receives whatever
                        ' format the caller supplies.
                        sqlCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = strTagScheduledInspectionDate
                    End If
                    If Not intTagGrowerNo.HasValue Then
                        sqlCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = intTagGrowerNo
                    End If
                    If (strTagGrowerName Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = strTagGrowerName
                    End If
                    If (strTagPaddockName Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = strTagPaddockName
                    End If
                    If Not intTagPrintSequence.HasValue Then
                        sqlCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = intTagPrintSequence
                    End If
                    If (strTagPrintSet Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = strTagPrintSet
                    End If
                    If (strTagReceipted Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = strTagReceipted
                    End If
                    ' Date and time of creation go to separate DateTime columns, and each one is
                    ' sent as a full DateTime value. SQL datetime has a narrower range than .NET
                    ' Date, so a value below that range, such as Date.MinValue, fails when the
                    ' command runs and is reported through the wrapped exception. Stored values
                    ' are rounded to steps of about 3 ms.
                    If Not dtTagDateCreated.HasValue Then
                        sqlCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = dtTagDateCreated
                    End If
                    If Not dtTagTimeCreated.HasValue Then
                        sqlCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = dtTagTimeCreated
                    End If
                    If (strTagUserCreated Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = strTagUserCreated
                    End If
                    If (strTagGPSMappingRequired Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = strTagGPSMappingRequired
                    End If
                    If (strTagGPSMappingCompleted Is Nothing) Then
                        sqlCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = strTagGPSMappingCompleted
                    End If
                    If Not dtTagImportedDate.HasValue Then
                        sqlCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = dtTagImportedDate
                    End If
                    If Not blnTagSentToNav.HasValue Then
                        sqlCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        ' Bit stores True as 1 and False as 0. When there is no value, the column
                        ' gets NULL, which is distinct from False.
                        sqlCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = blnTagSentToNav
                    End If

                    '// Execute the INSERT query

                    sqlCommand.ExecuteNonQuery()
                End Using
                sqlConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not wrapped in an ApplicationException
            ' like other errors. This Catch must stay above the general one, because Catch clauses
            ' are tried in order and the general clause would otherwise take it first.
            Throw
        Catch ex As Exception
            ' Every failure is rethrown as an ApplicationException, including connection, open,
            ' conversion and constraint errors. The message is prefixed with the method and table
            ' name, and the original exception is kept as InnerException. Callers that need the
            ' SqlException, for example to detect a duplicate key, must look at InnerException.
            Throw New ApplicationException(THIS_METHOD_NAME & ": " & _
                                           "Error inserting record to table ""hTag"": " & _
                                           ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
