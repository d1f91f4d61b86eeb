#Region "Imports "

Imports System.Data.SqlClient


#End Region

Partial Friend NotInheritable Class clsDbhTag

#Region "Methods - Public Static"

#Region "Update"


    ''' <summary>
    ''' Full update: every column is overwritten. A Nothing string or an empty nullable writes NULL;
    ''' it does not leave the column unchanged.
    ''' </summary>
    Friend Shared Sub Update(ByVal guidTagID As System.Guid, ByVal strTagTagNo As String, ByVal strTagRFiD As String, ByVal strTagARGTReferenceNo As String, ByVal strTagLocationCode As String, ByVal strTagTestModel As String, ByVal strTagPaddockNo As String, ByVal intTagSeason As System.Nullable(Of Integer), ByVal strTagLotNo As String, ByVal strTagLevel As String, ByVal intTagSubAreaNo As System.Nullable(Of Integer), ByVal intTagGroupNo As System.Nullable(Of Integer), ByVal intTagBaleNo As System.Nullable(Of Integer), ByVal intTagNoofBales As System.Nullable(Of Integer), ByVal intTagNoofCores As System.Nullable(Of Integer), ByVal dblTagTotalCoreWgt As System.Nullable(Of Double), ByVal intTagNoofBaleTags As System.Nullable(Of Integer), ByVal intTagNoofTestLabels As System.Nullable(Of Integer), ByVal strTagCancelled As String, ByVal strTagTestResult As String, ByVal strTagTestLinesGenerated As String, ByVal strTagDescription As String, ByVal strTagInspector As String, ByVal strTagScheduledInspectionDate As String, ByVal intTagGrowerNo As System.Nullable(Of Integer), ByVal strTagGrowerName As String, ByVal strTagPaddockName As String, ByVal intTagPrintSequence As System.Nullable(Of Integer), ByVal strTagPrintSet As String, ByVal strTagReceipted As String, ByVal dtTagDateCreated As System.Nullable(Of DateTime), ByVal dtTagTimeCreated As System.Nullable(Of DateTime), ByVal strTagUserCreated As String, ByVal strTagGPSMappingRequired As String, ByVal strTagGPSMappingCompleted As String, ByVal dtTagImportedDate As System.Nullable(Of DateTime), ByVal blnTagSentToNav As System.Nullable(Of Boolean))
        ' This name is shared with the parameter overload, so error messages read the same from
        ' both.
        Const THIS_METHOD As String = "clsDbhTag.Update"

        Dim strSql As String

        'do update
        Try
            'contruct SQL
            strSql = _
               "UPDATE [hTag] SET " & _
                    "[TagTagNo] = @TagTagNo, " & _
                    "[TagRFiD] = @TagRFiD, " & _
                    "[TagARGTReferenceNo] = @TagARGTReferenceNo, " & _
                    "[TagLocationCode] = @TagLocationCode, " & _
                    "[TagTestModel] = @TagTestModel, " & _
                    "[TagPaddockNo] = @TagPaddockNo, " & _
                    "[TagSeason] = @TagSeason, " & _
                    "[TagLotNo] = @TagLotNo, " & _
                    "[TagLevel] = @TagLevel, " & _
                    "[TagSubAreaNo] = @TagSubAreaNo, " & _
                    "[TagGroupNo] = @TagGroupNo, " & _
                    "[TagBaleNo] = @TagBaleNo, " & _
                    "[TagNoofBales] = @TagNoofBales, " & _
                    "[TagNoofCores] = @TagNoofCores, " & _
                    "[TagTotalCoreWgt] = @TagTotalCoreWgt, " & _
                    "[TagNoofBaleTags] = @TagNoofBaleTags, " & _
                    "[TagNoofTestLabels] = @TagNoofTestLabels, " & _
                    "[TagCancelled] = @TagCancelled, " & _
                    "[TagTestResult] = @TagTestResult, " & _
                    "[TagTestLinesGenerated] = @TagTestLinesGenerated, " & _
                    "[TagDescription] = @TagDescription, " & _
                    "[TagInspector] = @TagInspector, " & _
                    "[TagScheduledInspectionDate] = @TagScheduledInspectionDate, " & _
                    "[TagGrowerNo] = @TagGrowerNo, " & _
                    "[TagGrowerName] = @TagGrowerName, " & _
                    "[TagPaddockName] = @TagPaddockName, " & _
                    "[TagPrintSequence] = @TagPrintSequence, " & _
                    "[TagPrintSet] = @TagPrintSet, " & _
                    "[TagReceipted] = @TagReceipted, " & _
                    "[TagDateCreated] = @TagDateCreated, " & _
                    "[TagTimeCreated] = @TagTimeCreated, " & _
                    "[TagUserCreated] = @TagUserCreated, " & _
                    "[TagGPSMappingRequired] = @TagGPSMappingRequired, " & _
                    "[TagGPSMappingCompleted] = @TagGPSMappingCompleted, " & _
                    "[TagImportedDate] = @TagImportedDate, " & _
                    "[TagSentToNav] = @TagSentToNav " & _
               "WHERE [TagID] = @TagID"

            ' Each call opens its own connection for a single UPDATE statement.
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)

                    'add (with value) parameters
                    sqlCmd.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID

                    'add (with nullable value) parameters
                    If strTagTagNo Is Nothing Then sqlCmd.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = strTagTagNo
                    ' Only Nothing maps to NULL. An empty string is stored as an empty string.
                    If strTagRFiD Is Nothing Then sqlCmd.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = strTagRFiD
                    If strTagARGTReferenceNo Is Nothing Then sqlCmd.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = strTagARGTReferenceNo
                    If strTagLocationCode Is Nothing Then sqlCmd.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = strTagLocationCode
                    If strTagTestModel Is Nothing Then sqlCmd.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = strTagTestModel
                    If strTagPaddockNo Is Nothing Then sqlCmd.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = strTagPaddockNo
                    ' A nullable that has a value is boxed as its underlying Integer, so the
                    ' parameter receives a plain int.
                    If Not intTagSeason.HasValue Then sqlCmd.Parameters.Add("@TagSeason", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagSeason", SqlDbType.Int).Value = intTagSeason
                    If strTagLotNo Is Nothing Then sqlCmd.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = strTagLotNo
                    If strTagLevel Is Nothing Then sqlCmd.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = strTagLevel
                    If Not intTagSubAreaNo.HasValue Then sqlCmd.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = intTagSubAreaNo
                    If Not intTagGroupNo.HasValue Then sqlCmd.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = intTagGroupNo
                    If Not intTagBaleNo.HasValue Then sqlCmd.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = intTagBaleNo
                    If Not intTagNoofBales.HasValue Then sqlCmd.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = intTagNoofBales
                    If Not intTagNoofCores.HasValue Then sqlCmd.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = intTagNoofCores
                    If Not dblTagTotalCoreWgt.HasValue Then sqlCmd.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = dblTagTotalCoreWgt
                    If Not intTagNoofBaleTags.HasValue Then sqlCmd.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = intTagNoofBaleTags
                    If Not intTagNoofTestLabels.HasValue Then sqlCmd.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = intTagNoofTestLabels
                    If strTagCancelled Is Nothing Then sqlCmd.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = strTagCancelled
                    If strTagTestResult Is Nothing Then sqlCmd.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = strTagTestResult
                    If strTagTestLinesGenerated Is Nothing Then sqlCmd.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = strTagTestLinesGenerated
                    If strTagDescription Is Nothing Then sqlCmd.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = strTagDescription
                    If strTagInspector Is Nothing Then sqlCmd.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = strTagInspector
                    ' The scheduled inspection date is sent as VarChar text, not DateTime.
                    ' Whatever format the caller supplies is what the column receives.
                    If strTagScheduledInspectionDate Is Nothing Then sqlCmd.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = strTagScheduledInspectionDate
                    If Not intTagGrowerNo.HasValue Then sqlCmd.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = intTagGrowerNo
                    If strTagGrowerName Is Nothing Then sqlCmd.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = strTagGrowerName
                    If strTagPaddockName Is Nothing Then sqlCmd.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = strTagPaddockName
                    If Not intTagPrintSequence.HasValue Then sqlCmd.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = intTagPrintSequence
                    If strTagPrintSet Is Nothing Then sqlCmd.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = strTagPrintSet
                    If strTagReceipted Is Nothing Then sqlCmd.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = strTagReceipted
                    ' Date and time created are separate DateTime parameters. Each one carries a
                    ' full date and time value.
                    If Not dtTagDateCreated.HasValue Then sqlCmd.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = dtTagDateCreated
                    If Not dtTagTimeCreated.HasValue Then sqlCmd.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = dtTagTimeCreated
                    If strTagUserCreated Is Nothing Then sqlCmd.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = strTagUserCreated
                    If strTagGPSMappingRequired Is Nothing Then sqlCmd.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = strTagGPSMappingRequired
                    If strTagGPSMappingCompleted Is Nothing Then sqlCmd.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = strTagGPSMappingCompleted
                    If Not dtTagImportedDate.HasValue Then sqlCmd.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = dtTagImportedDate
                    If Not blnTagSentToNav.HasValue Then sqlCmd.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = System.DBNull.Value Else sqlCmd.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = blnTagSentToNav
                    ' The affected row count is ignored. An unknown TagID updates nothing and
                    ' raises no error.
                    sqlCmd.ExecuteNonQuery()
                End Using
                sqlConn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are, so they are not wrapped as
            ' ApplicationException like other errors.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException. Its message is also copied into
            ' the new message after the method name and table.
            Throw New ApplicationException(THIS_METHOD & ": Error updating record in table ""hTag"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Partial update: only the columns named by the parameters are written, and every other column
    ''' is left as it is. Each parameter name without its '@' must be the exact column name, because
    ''' the name itself is placed into the SQL text.
    ''' </summary>
    Friend Shared Sub Update(ByVal guidTagID As System.Guid, ByVal ParamArray aspParams() As SqlParameter)
        Const THIS_METHOD As String = "clsDbhTag.Update"

        ' Holds one "[Column] = @Column" entry per parameter, in the order the parameters were
        ' given.
        Dim strFields As New List(Of String)
        Dim strSql As String

        'do update
        Try
            'contruct SQL
            For Each pm As SqlParameter In aspParams
                ' This throw is inside the Try, so the catch below wraps it again. The caller sees
                ' the method and table prefix in front of this message.
                If Not pm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pm.ParameterName)
                Else
                    ' For example, a parameter "@TagGrowerNo" becomes "[TagGrowerNo] =
                    ' @TagGrowerNo". TrimStart removes every leading '@', so "@@X" would give "[X]
                    ' = @@X".
                    strFields.Add("[" & pm.ParameterName.TrimStart("@"c) & "] = " & pm.ParameterName)
                End If
            Next
            ' With no parameters the SET list is empty. The statement then fails on the server and
            ' comes back wrapped by the catch below.
            strSql = _
               "UPDATE [hTag] SET " & _
                    String.Join(", ", strFields.ToArray()) & " " & _
               "WHERE [TagID] = @TagID"

            ' Each call opens its own connection. The Using blocks dispose the command and
            ' connection even when the statement fails.
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    ' @TagID is always added here by the method. It is used only in the WHERE
                    ' clause, so the caller supplies the columns to set but not the key.
                    sqlCmd.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID
                    ' A SqlParameter can belong to only one parameter collection. Callers should
                    ' pass new parameter objects on each call rather than reuse ones already added
                    ' to another command.
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' As with the full update, a TagID that matches no row passes silently.
                    sqlCmd.ExecuteNonQuery()
                End Using
                sqlConn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped here too, matching the full update.
            Throw
        Catch ex As Exception
            ' The wrapped message has the same form as the full update's. Both overloads use the
            ' same THIS_METHOD, so the text does not show which overload failed.
            Throw New ApplicationException(THIS_METHOD & ": Error updating record in table ""hTag"": " & ex.Message, ex)
        End Try

    End Sub


#End Region

#End Region

#Region "Update on the caller's connection"

    ''' <summary>
    ''' Partial update on the caller's open connection: only the columns named by the parameters are
    ''' written. Each parameter name without its '@' must be the exact column name.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidTagID As System.Guid, ByVal ParamArray aspParams() As SqlParameter)
        Const THIS_METHOD As String = "clsDbhTag.Update"
        Dim strFields As New List(Of String)

        Try
            For Each pm As SqlParameter In aspParams
                If Not pm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pm.ParameterName)
                End If
                strFields.Add("[" & pm.ParameterName.TrimStart("@"c) & "] = " & pm.ParameterName)
            Next
            Using sqlCmd As New SqlCommand("UPDATE [hTag] SET " & String.Join(", ", strFields.ToArray()) & " WHERE [TagID] = @TagID", scConnection)
                sqlCmd.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID
                sqlCmd.Parameters.AddRange(aspParams)
                sqlCmd.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_METHOD & ": Error updating record in table ""hTag"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
