Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhTag

#Region " Insert Method "

    ''' <summary>
    ''' Inserts exactly one row into hTag on the caller's connection and inside the caller's
    ''' transaction. This method never opens, closes, commits or rolls back anything, so the
    ''' caller must pass an open connection and the transaction that belongs to it, and must
    ''' commit or roll back afterwards. Each of the 37 columns always gets a value, and any
    ''' argument left as Nothing or without a value is written as SQL NULL.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal guidTagID As Guid, _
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
                             ByVal dtTagDateCreated As Nullable(Of DateTime), _
                             ByVal dtTagTimeCreated As Nullable(Of DateTime), _
                             ByVal strTagUserCreated As String, _
                             ByVal strTagGPSMappingRequired As String, _
                             ByVal strTagGPSMappingCompleted As String, _
                             ByVal dtTagImportedDate As Nullable(Of DateTime), _
                             ByVal blnTagSentToNav As Nullable(Of Boolean))

        Try
            Dim strSQL As String
            ' The column list and the VALUES list must stay the same length and in the same
            ' order, because column N takes placeholder N. Each placeholder also needs exactly
            ' one parameter added below with the same name. Adding a column therefore means
            ' three edits: the column, the placeholder and the parameter. A placeholder with
            ' no parameter fails at the server, and that error is reported through the wrapped
            ' exception below.
            strSQL = "INSERT INTO [hTag] (" & _
                     "[TagID]," & _
                     " [TagTagNo]," & _
                     " [TagRFiD]," & _
                     " [TagARGTReferenceNo]," & _
                     " [TagLocationCode]," & _
                     " [TagTestModel]," & _
                     " [TagPaddockNo]," & _
                     " [TagSeason]," & _
                     " [TagLotNo]," & _
                     " [TagLevel]," & _
                     " [TagSubAreaNo]," & _
                     " [TagGroupNo]," & _
                     " [TagBaleNo]," & _
                     " [TagNoofBales]," & _
                     " [TagNoofCores]," & _
                     " [TagTotalCoreWgt]," & _
                     " [TagNoofBaleTags]," & _
                     " [TagNoofTestLabels]," & _
                     " [TagCancelled]," & _
                     " [TagTestResult]," & _
                     " [TagTestLinesGenerated]," & _
                     " [TagDescription]," & _
                     " [TagInspector]," & _
                     " [TagScheduledInspectionDate]," & _
                     " [TagGrowerNo]," & _
                     " [TagGrowerName]," & _
                     " [TagPaddockName]," & _
                     " [TagPrintSequence]," & _
                     " [TagPrintSet]," & _
                     " [TagReceipted]," & _
                     " [TagDateCreated]," & _
                     " [TagTimeCreated]," & _
                     " [TagUserCreated]," & _
                     " [TagGPSMappingRequired]," & _
                     " [TagGPSMappingCompleted]," & _
                     " [TagImportedDate]," & _
                     " [TagSentToNav]" & _
                     ") VALUES (" & _
                     "@TagID," & _
                     " @TagTagNo," & _
                     " @TagRFiD," & _
                     " @TagARGTReferenceNo," & _
                     " @TagLocationCode," & _
                     " @TagTestModel," & _
                     " @TagPaddockNo," & _
                     " @TagSeason," & _
                     " @TagLotNo," & _
                     " @TagLevel," & _
                     " @TagSubAreaNo," & _
                     " @TagGroupNo," & _
                     " @TagBaleNo," & _
                     " @TagNoofBales," & _
                     " @TagNoofCores," & _
                     " @TagTotalCoreWgt," & _
                     " @TagNoofBaleTags," & _
                     " @TagNoofTestLabels," & _
                     " @TagCancelled," & _
                     " @TagTestResult," & _
                     " @TagTestLinesGenerated," & _
                     " @TagDescription," & _
                     " @TagInspector," & _
                     " @TagScheduledInspectionDate," & _
                     " @TagGrowerNo," & _
                     " @TagGrowerName," & _
                     " @TagPaddockName," & _
                     " @TagPrintSequence," & _
                     " @TagPrintSet," & _
                     " @TagReceipted," & _
                     " @TagDateCreated," & _
                     " @TagTimeCreated," & _
                     " @TagUserCreated," & _
                     " @TagGPSMappingRequired," & _
                     " @TagGPSMappingCompleted," & _
                     " @TagImportedDate," & _
                     " @TagSentToNav" & _
                     ")"

            ' The command is built with the transaction as well as the connection. ADO.NET
            ' refuses to run a command on a connection that has a pending transaction unless
            ' the command carries that transaction. The Using block disposes only the command;
            ' the connection stays open and belongs to the caller.
            Using scCommand As New SqlCommand(strSQL, _
                                                 scConnection, _
                                                 stTransaction)

                ' A Guid is a value type and can never be Nothing, so unlike the other
                ' arguments the ID is added with no null branch.
                scCommand.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID
                ' Only Nothing becomes NULL. An empty string is stored as an empty string, so
                ' callers that want NULL must pass Nothing. Each parameter is added in exactly
                ' one of the two branches, so every name appears once in the collection. No
                ' Size is set, so the length is taken from each value.
                If strTagTagNo Is Nothing Then
                    scCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = strTagTagNo
                End If
                If strTagRFiD Is Nothing Then
                    scCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = strTagRFiD
                End If
                If strTagARGTReferenceNo Is Nothing Then
                    scCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = strTagARGTReferenceNo
                End If
                If strTagLocationCode Is Nothing Then
                    scCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = strTagLocationCode
                End If
                If strTagTestModel Is Nothing Then
                    scCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = strTagTestModel
                End If
                If strTagPaddockNo Is Nothing Then
                    scCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = strTagPaddockNo
                End If
                ' Assigning the Nullable itself is enough when it has a value, because boxing
                ' a Nullable(Of Integer) stores the plain Integer in Value. For example, a
                ' season of 2 is sent as the Int 2. The HasValue test is still needed, because
                ' a Nullable with no value boxes to Nothing rather than DBNull.
                If intTagSeason.HasValue = False Then
                    scCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = intTagSeason
                End If
                If strTagLotNo Is Nothing Then
                    scCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = strTagLotNo
                End If
                If strTagLevel Is Nothing Then
                    scCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = strTagLevel
                End If
                If intTagSubAreaNo.HasValue = False Then
                    scCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = intTagSubAreaNo
                End If
                If intTagGroupNo.HasValue = False Then
                    scCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = intTagGroupNo
                End If
                If intTagBaleNo.HasValue = False Then
                    scCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = intTagBaleNo
                End If
                If intTagNoofBales.HasValue = False Then
                    scCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = intTagNoofBales
                End If
                If intTagNoofCores.HasValue = False Then
                    scCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = intTagNoofCores
                End If
                ' SqlDbType.Float is the 8-byte SQL float and matches a .NET Double, so the
                ' weight is sent without narrowing.
                If dblTagTotalCoreWgt.HasValue = False Then
                    scCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = dblTagTotalCoreWgt
                End If
                If intTagNoofBaleTags.HasValue = False Then
                    scCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = intTagNoofBaleTags
                End If
                If intTagNoofTestLabels.HasValue = False Then
                    scCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = intTagNoofTestLabels
                End If
                If strTagCancelled Is Nothing Then
                    scCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = strTagCancelled
                End If
                If strTagTestResult Is Nothing Then
                    scCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = strTagTestResult
                End If
                If strTagTestLinesGenerated Is Nothing Then
                    scCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = strTagTestLinesGenerated
                End If
                If strTagDescription Is Nothing Then
                    scCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = strTagDescription
                End If
                If strTagInspector Is Nothing Then
                    scCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = strTagInspector
                End If
                ' The scheduled inspection date is sent as text, not as a DateTime. Whatever
                ' string the caller gives is stored as it is, and no date check happens here.
                If strTagScheduledInspectionDate Is Nothing Then
                    scCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = strTagScheduledInspectionDate
                End If
                If intTagGrowerNo.HasValue = False Then
                    scCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = intTagGrowerNo
                End If
                If strTagGrowerName Is Nothing Then
                    scCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = strTagGrowerName
                End If
                If strTagPaddockName Is Nothing Then
                    scCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = strTagPaddockName
                End If
                If intTagPrintSequence.HasValue = False Then
                    scCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = intTagPrintSequence
                End If
                If strTagPrintSet Is Nothing Then
                    scCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = strTagPrintSet
                End If
                If strTagReceipted Is Nothing Then
                    scCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = strTagReceipted
                End If
                ' SqlDbType.DateTime only covers the years 1753 to 9999. A DateTime that has a
                ' value but falls before 1753, such as DateTime.MinValue, fails when the
                ' command runs and comes out as the wrapped exception. Times are rounded to
                ' steps of about 1/300 second, so 23:59:59.999 is stored as 00:00:00.000 of
                ' the next day.
                If dtTagDateCreated.HasValue = False Then
                    scCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = dtTagDateCreated
                End If
                ' The created date and the created time are two separate full DateTime
                ' parameters. Each is stored exactly as passed, and neither is derived from
                ' the other here.
                If dtTagTimeCreated.HasValue = False Then
                    scCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = dtTagTimeCreated
                End If
                If strTagUserCreated Is Nothing Then
                    scCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = strTagUserCreated
                End If
                If strTagGPSMappingRequired Is Nothing Then
                    scCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = strTagGPSMappingRequired
                End If
                If strTagGPSMappingCompleted Is Nothing Then
                    scCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = strTagGPSMappingCompleted
                End If
                If dtTagImportedDate.HasValue = False Then
                    scCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = dtTagImportedDate
                End If
                ' Bit stores True as 1 and False as 0. No value gives NULL, which is a third
                ' state distinct from False.
                If blnTagSentToNav.HasValue = False Then
                    scCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = blnTagSentToNav
                End If

                ' The affected-row count is not checked, so success means only that no
                ' exception was raised. The row becomes permanent only when the caller commits
                ' the transaction.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown with a plain Throw, which keeps its type and
            ' stack trace. Without this clause the general Catch below would wrap it in an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the method and table name ahead of the
            ' original text. For example, the message reads: clsDbhTag.Insert: Error inserting
            ' record to table "hTag": followed by the inner message. The original exception is
            ' kept as InnerException. The transaction is left as it is, for the caller to roll
            ' back.
            Throw New ApplicationException("clsDbhTag.Insert: " & _
                                           "Error inserting record " & _
                                           "to table ""hTag"": " & _
                                           ex.Message, _
                                           ex)
        End Try

    End Sub

#End Region

End Class
