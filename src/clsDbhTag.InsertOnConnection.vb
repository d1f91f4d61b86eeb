Partial Friend NotInheritable Class clsDbhTag

#Region " Insert Method "

  ''' <summary>
  ''' Insert method for table "hTag"
  ''' </summary>
  ''' <returns>New GUID</returns>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strTagTagNo As String, ByVal strTagRFiD As String, ByVal strTagARGTReferenceNo As String, ByVal strTagLocationCode As String, ByVal strTagTestModel As String, ByVal strTagPaddockNo As String, ByVal intTagSeason As System.Nullable(Of Integer), ByVal strTagLotNo As String, ByVal strTagLevel As String, ByVal intTagSubAreaNo As System.Nullable(Of Integer), ByVal intTagGroupNo As System.Nullable(Of Integer), ByVal intTagBaleNo As System.Nullable(Of Integer), ByVal intTagNoofBales As System.Nullable(Of Integer), ByVal intTagNoofCores As System.Nullable(Of Integer), ByVal dblTagTotalCoreWgt As System.Nullable(Of Double), ByVal intTagNoofBaleTags As System.Nullable(Of Integer), ByVal intTagNoofTestLabels As System.Nullable(Of Integer), ByVal strTagCancelled As String, ByVal strTagTestResult As String, ByVal strTagTestLinesGenerated As String, ByVal strTagDescription As String, ByVal strTagInspector As String, ByVal strTagScheduledInspectionDate As String, ByVal intTagGrowerNo As System.Nullable(Of Integer), ByVal strTagGrowerName As String, ByVal strTagPaddockName As String, ByVal intTagPrintSequence As System.Nullable(Of Integer), ByVal strTagPrintSet As String, ByVal strTagReceipted As String, ByVal dtTagDateCreated As System.Nullable(Of Date), ByVal dtTagTimeCreated As System.Nullable(Of Date), ByVal strTagUserCreated As String, ByVal strTagGPSMappingRequired As String, ByVal strTagGPSMappingCompleted As String, ByVal dtTagImportedDate As System.Nullable(Of Date), ByVal blnTagSentToNav As System.Nullable(Of Boolean)) As Guid

    Dim strSQL As String
    ' The column list and the VALUES list must keep the same count and order. Parameters are bound
    ' by name, so the order of the Add calls below does not matter. Every @name in VALUES must
    ' still be added exactly once.
    strSQL = "INSERT INTO [hTag] "
    strSQL = strSQL & "([TagID], "
    strSQL = strSQL & "[TagTagNo], "
    strSQL = strSQL & "[TagRFiD], "
    strSQL = strSQL & "[TagARGTReferenceNo], "
    strSQL = strSQL & "[TagLocationCode], "
    strSQL = strSQL & "[TagTestModel], "
    strSQL = strSQL & "[TagPaddockNo], "
    strSQL = strSQL & "[TagSeason], "
    strSQL = strSQL & "[TagLotNo], "
    strSQL = strSQL & "[TagLevel], "
    strSQL = strSQL & "[TagSubAreaNo], "
    strSQL = strSQL & "[TagGroupNo], "
    strSQL = strSQL & "[TagBaleNo], "
    strSQL = strSQL & "[TagNoofBales], "
    strSQL = strSQL & "[TagNoofCores], "
    strSQL = strSQL & "[TagTotalCoreWgt], "
    strSQL = strSQL & "[TagNoofBaleTags], "
    strSQL = strSQL & "[TagNoofTestLabels], "
    strSQL = strSQL & "[TagCancelled], "
    strSQL = strSQL & "[TagTestResult], "
    strSQL = strSQL & "[TagTestLinesGenerated], "
    strSQL = strSQL & "[TagDescription], "
    strSQL = strSQL & "[TagInspector], "
    strSQL = strSQL & "[TagScheduledInspectionDate], "
    strSQL = strSQL & "[TagGrowerNo], "
    strSQL = strSQL & "[TagGrowerName], "
    strSQL = strSQL & "[TagPaddockName], "
    strSQL = strSQL & "[TagPrintSequence], "
    strSQL = strSQL & "[TagPrintSet], "
    strSQL = strSQL & "[TagReceipted], "
    strSQL = strSQL & "[TagDateCreated], "
    strSQL = strSQL & "[TagTimeCreated], "
    strSQL = strSQL & "[TagUserCreated], "
    strSQL = strSQL & "[TagGPSMappingRequired], "
    strSQL = strSQL & "[TagGPSMappingCompleted], "
    strSQL = strSQL & "[TagImportedDate], "
    strSQL = strSQL & "[TagSentToNav]) "
    strSQL = strSQL & "VALUES "
    strSQL = strSQL & "(@TagID, "
    strSQL = strSQL & "@TagTagNo, "
    strSQL = strSQL & "@TagRFiD, "
    strSQL = strSQL & "@TagARGTReferenceNo, "
    strSQL = strSQL & "@TagLocationCode, "
    strSQL = strSQL & "@TagTestModel, "
    strSQL = strSQL & "@TagPaddockNo, "
    strSQL = strSQL & "@TagSeason, "
    strSQL = strSQL & "@TagLotNo, "
    strSQL = strSQL & "@TagLevel, "
    strSQL = strSQL & "@TagSubAreaNo, "
    strSQL = strSQL & "@TagGroupNo, "
    strSQL = strSQL & "@TagBaleNo, "
    strSQL = strSQL & "@TagNoofBales, "
    strSQL = strSQL & "@TagNoofCores, "
    strSQL = strSQL & "@TagTotalCoreWgt, "
    strSQL = strSQL & "@TagNoofBaleTags, "
    strSQL = strSQL & "@TagNoofTestLabels, "
    strSQL = strSQL & "@TagCancelled, "
    strSQL = strSQL & "@TagTestResult, "
    strSQL = strSQL & "@TagTestLinesGenerated, "
    strSQL = strSQL & "@TagDescription, "
    strSQL = strSQL & "@TagInspector, "
    strSQL = strSQL & "@TagScheduledInspectionDate, "
    strSQL = strSQL & "@TagGrowerNo, "
    strSQL = strSQL & "@TagGrowerName, "
    strSQL = strSQL & "@TagPaddockName, "
    strSQL = strSQL & "@TagPrintSequence, "
    strSQL = strSQL & "@TagPrintSet, "
    strSQL = strSQL & "@TagReceipted, "
    strSQL = strSQL & "@TagDateCreated, "
    strSQL = strSQL & "@TagTimeCreated, "
    strSQL = strSQL & "@TagUserCreated, "
    strSQL = strSQL & "@TagGPSMappingRequired, "
    strSQL = strSQL & "@TagGPSMappingCompleted, "
    strSQL = strSQL & "@TagImportedDate, "
    strSQL = strSQL & "@TagSentToNav)"

    ' The key is made here, before the insert, so the caller gets the new row's TagID without
    ' reading it back from the table. The same value is bound to @TagID and returned.
    Dim guidNewGuid As Guid = Guid.NewGuid
    Try
      ' The connection is neither opened nor closed here, so the caller must pass one that is
      ' already open. Using disposes only the command. No transaction is started, so the row is
      ' committed as soon as the statement runs, unless the caller enlisted the connection in one.
      Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        cmdCommand.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidNewGuid
        ' Only Nothing becomes NULL. An empty string is stored as an empty string. Every optional
        ' argument follows this same Nothing-to-DBNull pattern.
        If strTagTagNo Is Nothing Then
          ' No Size is given for VarChar parameters, so SqlClient takes the length from each
          ' value. A value longer than the column fails at execution and ends up in the
          ' ApplicationException below.
          cmdCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = strTagTagNo
        End If
        If strTagRFiD Is Nothing Then
          cmdCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = strTagRFiD
        End If
        If strTagARGTReferenceNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = strTagARGTReferenceNo
        End If
        If strTagLocationCode Is Nothing Then
          cmdCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = strTagLocationCode
        End If
        If strTagTestModel Is Nothing Then
          cmdCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = strTagTestModel
        End If
        If strTagPaddockNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = strTagPaddockNo
        End If
        ' For a Nullable argument, Is Nothing is true when it has no value. When it has a value,
        ' the boxed value sent is the plain Integer, so no conversion is needed.
        If intTagSeason Is Nothing Then
          cmdCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagSeason", SqlDbType.Int).Value = intTagSeason
        End If
        If strTagLotNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = strTagLotNo
        End If
        If strTagLevel Is Nothing Then
          cmdCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = strTagLevel
        End If
        If intTagSubAreaNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = intTagSubAreaNo
        End If
        If intTagGroupNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = intTagGroupNo
        End If
        If intTagBaleNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = intTagBaleNo
        End If
        If intTagNoofBales Is Nothing Then
          cmdCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = intTagNoofBales
        End If
        If intTagNoofCores Is Nothing Then
          cmdCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = intTagNoofCores
        End If
        ' SqlDbType.Float is the SQL Server float, the 8-byte type that matches Double. A core
        ' weight of 12.5 is stored as 12.5.
        If dblTagTotalCoreWgt Is Nothing Then
          cmdCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = dblTagTotalCoreWgt
        End If
        If intTagNoofBaleTags Is Nothing Then
          cmdCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = intTagNoofBaleTags
        End If
        If intTagNoofTestLabels Is Nothing Then
          cmdCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = intTagNoofTestLabels
        End If
        If strTagCancelled Is Nothing Then
          cmdCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = strTagCancelled
        End If
        If strTagTestResult Is Nothing Then
          cmdCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = strTagTestResult
        End If
        If strTagTestLinesGenerated Is Nothing Then
          cmdCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = strTagTestLinesGenerated
        End If
        If strTagDescription Is Nothing Then
          cmdCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = strTagDescription
        End If
        If strTagInspector Is Nothing Then
          cmdCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = strTagInspector
        End If
        ' The scheduled inspection date is sent as text, not as a date. Its format is whatever the
        ' caller passes, and the database does no date checking on it here.
        If strTagScheduledInspectionDate Is Nothing Then
          cmdCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = strTagScheduledInspectionDate
        End If
        If intTagGrowerNo Is Nothing Then
          cmdCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = intTagGrowerNo
        End If
        If strTagGrowerName Is Nothing Then
          cmdCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = strTagGrowerName
        End If
        If strTagPaddockName Is Nothing Then
          cmdCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = strTagPaddockName
        End If
        If intTagPrintSequence Is Nothing Then
          cmdCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = intTagPrintSequence
        End If
        If strTagPrintSet Is Nothing Then
          cmdCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = strTagPrintSet
        End If
        If strTagReceipted Is Nothing Then
          cmdCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = strTagReceipted
        End If
        ' SqlDbType.DateTime accepts only 1753-01-01 to 9999-12-31. Date.MinValue (0001-01-01),
        ' for example, fails at execution rather than being stored.
        If dtTagDateCreated Is Nothing Then
          cmdCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = dtTagDateCreated
        End If
        ' The time is a separate full DateTime. Its date part is stored too, so the two values are
        ' not combined here.
        If dtTagTimeCreated Is Nothing Then
          cmdCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = dtTagTimeCreated
        End If
        If strTagUserCreated Is Nothing Then
          cmdCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = strTagUserCreated
        End If
        If strTagGPSMappingRequired Is Nothing Then
          cmdCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = strTagGPSMappingRequired
        End If
        If strTagGPSMappingCompleted Is Nothing Then
          cmdCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = strTagGPSMappingCompleted
        End If
        If dtTagImportedDate Is Nothing Then
          cmdCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = dtTagImportedDate
        End If
        ' The Bit parameter stores True as 1 and False as 0. Nothing gives NULL, which is a third
        ' state distinct from False.
        If blnTagSentToNav Is Nothing Then
          cmdCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = blnTagSentToNav
        End If


        cmdCommand.ExecuteNonQuery()
      End Using
    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Every other failure reaches the caller as an ApplicationException. The message carries
      ' this prefix, and the original exception, such as a SqlException for a key or constraint
      ' violation, is kept as InnerException. Callers that need the database error must inspect
      ' InnerException.
      Throw New ApplicationException("clsDbhTag.Insert: Error inserting record to table ""hTag"": " & ex.Message, ex)
    End Try

    ' This is reached only when ExecuteNonQuery did not throw, so a returned GUID always names a
    ' row this call inserted.
    Return guidNewGuid

  End Function

#End Region

End Class
