Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbhTag


#Region " Insert Method "

  ''' <summary>
  ''' Inserts exactly one row into hTag using the caller's connection, which must already be open;
  ''' this method never opens, closes or disposes it. No transaction is assigned to the command, so
  ''' if the connection has a pending local transaction, ADO.NET refuses to execute and the error
  ''' comes back wrapped below.
  ''' </summary>
  Friend Shared Sub Insert( _
                          ByVal scConnection As SqlClient.SqlConnection, _
                          ByVal guidTagID As System.Guid, _
                         ByVal strTagTagNo As System.String, _
                         ByVal strTagRFiD As System.String, _
                         ByVal strTagARGTReferenceNo As System.String, _
                         ByVal strTagLocationCode As System.String, _
                         ByVal strTagTestModel As System.String, _
                         ByVal strTagPaddockNo As System.String, _
                         ByVal intTagSeason As System.Nullable(Of Integer), _
                         ByVal strTagLotNo As System.String, _
                         ByVal strTagLevel As System.String, _
                         ByVal intTagSubAreaNo As System.Nullable(Of Integer), _
                         ByVal intTagGroupNo As System.Nullable(Of Integer), _
                         ByVal intTagBaleNo As System.Nullable(Of Integer), _
                         ByVal intTagNoofBales As System.Nullable(Of Integer), _
                         ByVal intTagNoofCores As System.Nullable(Of Integer), _
                         ByVal dblTagTotalCoreWgt As System.Nullable(Of Double), _
                         ByVal intTagNoofBaleTags As System.Nullable(Of Integer), _
                         ByVal intTagNoofTestLabels As System.Nullable(Of Integer), _
                         ByVal strTagCancelled As System.String, _
                         ByVal strTagTestResult As System.String, _
                         ByVal strTagTestLinesGenerated As System.String, _
                         ByVal strTagDescription As System.String, _
                         ByVal strTagInspector As System.String, _
                         ByVal strTagScheduledInspectionDate As System.String, _
                         ByVal intTagGrowerNo As System.Nullable(Of Integer), _
                         ByVal strTagGrowerName As System.String, _
                         ByVal strTagPaddockName As System.String, _
                         ByVal intTagPrintSequence As System.Nullable(Of Integer), _
                         ByVal strTagPrintSet As System.String, _
                         ByVal strTagReceipted As System.String, _
                         ByVal dtTagDateCreated As System.Nullable(Of Date), _
                         ByVal dtTagTimeCreated As System.Nullable(Of Date), _
                         ByVal strTagUserCreated As System.String, _
                         ByVal strTagGPSMappingRequired As System.String, _
                         ByVal strTagGPSMappingCompleted As System.String, _
                         ByVal dtTagImportedDate As System.Nullable(Of Date), _
                         ByVal blnTagSentToNav As System.Nullable(Of Boolean) _
                         )

    ' The column list and the VALUES list must stay aligned one to one. Parameters bind by name,
    ' so the order of the Add calls below does not matter, but every @name here needs exactly one
    ' matching Add.
    Const strSQL As String = "INSERT INTO [hTag] " & _
         "([TagID], [TagTagNo], [TagRFiD], [TagARGTReferenceNo], [TagLocationCode], [TagTestModel], [TagPaddockNo], [TagSeason], " & _
         "[TagLotNo], [TagLevel], [TagSubAreaNo], [TagGroupNo], [TagBaleNo], [TagNoofBales], [TagNoofCores], [TagTotalCoreWgt], " & _
         "[TagNoofBaleTags], [TagNoofTestLabels], [TagCancelled], [TagTestResult], [TagTestLinesGenerated], [TagDescription], " & _
         "[TagInspector], [TagScheduledInspectionDate], [TagGrowerNo], [TagGrowerName], [TagPaddockName], [TagPrintSequence], " & _
         "[TagPrintSet], [TagReceipted], [TagDateCreated], [TagTimeCreated], [TagUserCreated], [TagGPSMappingRequired], " & _
         "[TagGPSMappingCompleted], [TagImportedDate], [TagSentToNav]) " & _
       "VALUES (@TagID, @TagTagNo, @TagRFiD, @TagARGTReferenceNo, @TagLocationCode, @TagTestModel, @TagPaddockNo, @TagSeason, " & _
         "@TagLotNo, @TagLevel, @TagSubAreaNo, @TagGroupNo, @TagBaleNo, @TagNoofBales, @TagNoofCores, @TagTotalCoreWgt, " & _
         "@TagNoofBaleTags, @TagNoofTestLabels, @TagCancelled, @TagTestResult, @TagTestLinesGenerated, @TagDescription, " & _
         "@TagInspector, @TagScheduledInspectionDate, @TagGrowerNo, @TagGrowerName, @TagPaddockName, @TagPrintSequence, " & _
         "@TagPrintSet, @TagReceipted, @TagDateCreated, @TagTimeCreated, @TagUserCreated, @TagGPSMappingRequired, " & _
         "@TagGPSMappingCompleted, @TagImportedDate, @TagSentToNav)"

    Try

      ' The Using disposes only the command; the connection stays with the caller.
      Using cmdTemp As New SqlCommand(strSQL, scConnection)
        ' TagID is a Guid, a value type, so this is the one column that is never sent as NULL.
        cmdTemp.Parameters.Add("@TagID", System.Data.SqlDbType.UniqueIdentifier).Value = guidTagID

        ' Nothing is sent as DBNull so the column is stored as SQL NULL; a parameter whose value
        ' is left as Nothing counts as not supplied and makes the insert fail. An empty string is
        ' not Nothing, so "" is stored as an empty string, not NULL. The same pattern holds for
        ' every string parameter below.
        If strTagTagNo Is Nothing Then _
          cmdTemp.Parameters.Add("@TagTagNo", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTagNo", System.Data.SqlDbType.VarChar).Value = strTagTagNo

        If strTagRFiD Is Nothing Then _
          cmdTemp.Parameters.Add("@TagRFiD", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagRFiD", System.Data.SqlDbType.VarChar).Value = strTagRFiD

        If strTagARGTReferenceNo Is Nothing Then _
          cmdTemp.Parameters.Add("@TagARGTReferenceNo", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagARGTReferenceNo", System.Data.SqlDbType.VarChar).Value = strTagARGTReferenceNo

        If strTagLocationCode Is Nothing Then _
          cmdTemp.Parameters.Add("@TagLocationCode", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagLocationCode", System.Data.SqlDbType.VarChar).Value = strTagLocationCode

        If strTagTestModel Is Nothing Then _
          cmdTemp.Parameters.Add("@TagTestModel", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTestModel", System.Data.SqlDbType.VarChar).Value = strTagTestModel

        If strTagPaddockNo Is Nothing Then _
          cmdTemp.Parameters.Add("@TagPaddockNo", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagPaddockNo", System.Data.SqlDbType.VarChar).Value = strTagPaddockNo

        ' Nullable numbers follow the same rule: no value gives NULL, otherwise the wrapped
        ' integer is sent.
        If Not intTagSeason.HasValue Then _
          cmdTemp.Parameters.Add("@TagSeason", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagSeason", System.Data.SqlDbType.Int).Value = intTagSeason

        If strTagLotNo Is Nothing Then _
          cmdTemp.Parameters.Add("@TagLotNo", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagLotNo", System.Data.SqlDbType.VarChar).Value = strTagLotNo

        If strTagLevel Is Nothing Then _
          cmdTemp.Parameters.Add("@TagLevel", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagLevel", System.Data.SqlDbType.VarChar).Value = strTagLevel

        If Not intTagSubAreaNo.HasValue Then _
          cmdTemp.Parameters.Add("@TagSubAreaNo", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagSubAreaNo", System.Data.SqlDbType.Int).Value = intTagSubAreaNo

        If Not intTagGroupNo.HasValue Then _
          cmdTemp.Parameters.Add("@TagGroupNo", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagGroupNo", System.Data.SqlDbType.Int).Value = intTagGroupNo

        If Not intTagBaleNo.HasValue Then _
          cmdTemp.Parameters.Add("@TagBaleNo", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagBaleNo", System.Data.SqlDbType.Int).Value = intTagBaleNo

        If Not intTagNoofBales.HasValue Then _
          cmdTemp.Parameters.Add("@TagNoofBales", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagNoofBales", System.Data.SqlDbType.Int).Value = intTagNoofBales

        If Not intTagNoofCores.HasValue Then _
          cmdTemp.Parameters.Add("@TagNoofCores", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagNoofCores", System.Data.SqlDbType.Int).Value = intTagNoofCores

        ' Float is SQL Server's 8-byte floating type and matches Double, so the weight is stored
        ' without narrowing.
        If Not dblTagTotalCoreWgt.HasValue Then _
          cmdTemp.Parameters.Add("@TagTotalCoreWgt", System.Data.SqlDbType.Float).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTotalCoreWgt", System.Data.SqlDbType.Float).Value = dblTagTotalCoreWgt

        If Not intTagNoofBaleTags.HasValue Then _
          cmdTemp.Parameters.Add("@TagNoofBaleTags", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagNoofBaleTags", System.Data.SqlDbType.Int).Value = intTagNoofBaleTags

        If Not intTagNoofTestLabels.HasValue Then _
          cmdTemp.Parameters.Add("@TagNoofTestLabels", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagNoofTestLabels", System.Data.SqlDbType.Int).Value = intTagNoofTestLabels

        ' Cancelled is a text column, not a bit, so whatever string the caller passes is stored
        ' unchanged with no translation to true or false.
        If strTagCancelled Is Nothing Then _
          cmdTemp.Parameters.Add("@TagCancelled", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagCancelled", System.Data.SqlDbType.VarChar).Value = strTagCancelled

        If strTagTestResult Is Nothing Then _
          cmdTemp.Parameters.Add("@TagTestResult", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTestResult", System.Data.SqlDbType.VarChar).Value = strTagTestResult

        If strTagTestLinesGenerated Is Nothing Then _
          cmdTemp.Parameters.Add("@TagTestLinesGenerated", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTestLinesGenerated", System.Data.SqlDbType.VarChar).Value = strTagTestLinesGenerated

        If strTagDescription Is Nothing Then _
          cmdTemp.Parameters.Add("@TagDescription", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagDescription", System.Data.SqlDbType.VarChar).Value = strTagDescription

        If strTagInspector Is Nothing Then _
          cmdTemp.Parameters.Add("@TagInspector", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagInspector", System.Data.SqlDbType.VarChar).Value = strTagInspector

        ' The scheduled inspection date travels as text, not DateTime, so it is stored in whatever
        ' format the caller built, and SQL Server does no date checking on it.
        If strTagScheduledInspectionDate Is Nothing Then _
          cmdTemp.Parameters.Add("@TagScheduledInspectionDate", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagScheduledInspectionDate", System.Data.SqlDbType.VarChar).Value = strTagScheduledInspectionDate

        If Not intTagGrowerNo.HasValue Then _
          cmdTemp.Parameters.Add("@TagGrowerNo", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagGrowerNo", System.Data.SqlDbType.Int).Value = intTagGrowerNo

        If strTagGrowerName Is Nothing Then _
          cmdTemp.Parameters.Add("@TagGrowerName", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagGrowerName", System.Data.SqlDbType.VarChar).Value = strTagGrowerName

        If strTagPaddockName Is Nothing Then _
          cmdTemp.Parameters.Add("@TagPaddockName", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagPaddockName", System.Data.SqlDbType.VarChar).Value = strTagPaddockName

        If Not intTagPrintSequence.HasValue Then _
          cmdTemp.Parameters.Add("@TagPrintSequence", System.Data.SqlDbType.Int).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagPrintSequence", System.Data.SqlDbType.Int).Value = intTagPrintSequence

        If strTagPrintSet Is Nothing Then _
          cmdTemp.Parameters.Add("@TagPrintSet", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagPrintSet", System.Data.SqlDbType.VarChar).Value = strTagPrintSet

        If strTagReceipted Is Nothing Then _
          cmdTemp.Parameters.Add("@TagReceipted", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagReceipted", System.Data.SqlDbType.VarChar).Value = strTagReceipted

        ' SqlDbType.DateTime only accepts years 1753 to 9999, so a Date such as Date.MinValue
        ' fails here with an overflow rather than being stored. The same limit applies to
        ' TagTimeCreated and TagImportedDate.
        If Not dtTagDateCreated.HasValue Then _
          cmdTemp.Parameters.Add("@TagDateCreated", System.Data.SqlDbType.DateTime).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagDateCreated", System.Data.SqlDbType.DateTime).Value = dtTagDateCreated

        ' The creation time is a separate DateTime column from the creation date, and each is
        ' bound exactly as passed, with no date or time part removed here.
        If Not dtTagTimeCreated.HasValue Then _
          cmdTemp.Parameters.Add("@TagTimeCreated", System.Data.SqlDbType.DateTime).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagTimeCreated", System.Data.SqlDbType.DateTime).Value = dtTagTimeCreated

        If strTagUserCreated Is Nothing Then _
          cmdTemp.Parameters.Add("@TagUserCreated", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagUserCreated", System.Data.SqlDbType.VarChar).Value = strTagUserCreated

        If strTagGPSMappingRequired Is Nothing Then _
          cmdTemp.Parameters.Add("@TagGPSMappingRequired", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagGPSMappingRequired", System.Data.SqlDbType.VarChar).Value = strTagGPSMappingRequired

        If strTagGPSMappingCompleted Is Nothing Then _
          cmdTemp.Parameters.Add("@TagGPSMappingCompleted", System.Data.SqlDbType.VarChar).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagGPSMappingCompleted", System.Data.SqlDbType.VarChar).Value = strTagGPSMappingCompleted

        If Not dtTagImportedDate.HasValue Then _
          cmdTemp.Parameters.Add("@TagImportedDate", System.Data.SqlDbType.DateTime).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagImportedDate", System.Data.SqlDbType.DateTime).Value = dtTagImportedDate

        ' A Bit parameter stores True as 1 and False as 0, and no value gives NULL, so the column
        ' can hold three states.
        If Not blnTagSentToNav.HasValue Then _
          cmdTemp.Parameters.Add("@TagSentToNav", System.Data.SqlDbType.Bit).Value = DBNull.Value _
        Else _
          cmdTemp.Parameters.Add("@TagSentToNav", System.Data.SqlDbType.Bit).Value = blnTagSentToNav

        ' The row count returned is ignored, so the method reports success whenever SQL Server
        ' raises no error.
        cmdTemp.ExecuteNonQuery()
      End Using

    Catch ThreadEx As System.Threading.ThreadAbortException
      ' Catching the abort separately keeps it from being wrapped into the ApplicationException
      ' below, so callers and the runtime still see it as a thread abort.
      Throw

    Catch Ex As Exception
      ' Every other failure, including SQL errors and a closed connection, reaches callers as
      ' ApplicationException with the method and table in the message. The original exception is
      ' kept as InnerException, so code that needs the SqlException details must look there.
      Throw New System.ApplicationException("clsDbhTag.Insert: Error inserting record to table ""hTag"": " & Ex.Message, Ex)

    End Try

  End Sub

#End Region

End Class
