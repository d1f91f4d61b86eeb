Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhTag

#Region " Methods "

#Region " Insert Method "

    ''' <summary>
    ''' Insert a record into the "hTag" table.
    ''' </summary>
    ''' <param name="scConnection">SQL Connection.</param>
    ''' <param name="stTransaction">SQL Transaction.</param>
    ''' <param name="strTagTagNo">System.String.</param>
    ''' <param name="strTagRFiD">System.String.</param>
    ''' <param name="strTagARGTReferenceNo">System.String.</param>
    ''' <param name="strTagLocationCode">System.String.</param>
    ''' <param name="strTagTestModel">System.String.</param>
    ''' <param name="strTagPaddockNo">System.String.</param>
    ''' <param name="intTagSeason">System.Int32.</param>
    ''' <param name="strTagLotNo">System.String.</param>
    ''' <param name="strTagLevel">System.String.</param>
    ''' <param name="intTagSubAreaNo">System.Int32.</param>
    ''' <param name="intTagGroupNo">System.Int32.</param>
    ''' <param name="intTagBaleNo">System.Int32.</param>
    ''' <param name="intTagNoofBales">System.Int32.</param>
    ''' <param name="intTagNoofCores">System.Int32.</param>
    ''' <param name="dblTagTotalCoreWgt">System.Double.</param>
    ''' <param name="intTagNoofBaleTags">System.Int32.</param>
    ''' <param name="intTagNoofTestLabels">System.Int32.</param>
    ''' <param name="strTagCancelled">System.String.</param>
    ''' <param name="strTagTestResult">System.String.</param>
    ''' <param name="strTagTestLinesGenerated">System.String.</param>
    ''' <param name="strTagDescription">System.String.</param>
    ''' <param name="strTagInspector">System.String.</param>
    ''' <param name="strTagScheduledInspectionDate">System.String.</param>
    ''' <param name="intTagGrowerNo">System.Int32.</param>
    ''' <param name="strTagGrowerName">System.String.</param>
    ''' <param name="strTagPaddockName">System.String.</param>
    ''' <param name="intTagPrintSequence">System.Int32.</param>
    ''' <param name="strTagPrintSet">System.String.</param>
    ''' <param name="strTagReceipted">System.String.</param>
    ''' <param name="dtTagDateCreated">System.DateTime.</param>
    ''' <param name="dtTagTimeCreated">System.DateTime.</param>
    ''' <param name="strTagUserCreated">System.String.</param>
    ''' <param name="strTagGPSMappingRequired">System.String.</param>
    ''' <param name="strTagGPSMappingCompleted">System.String.</param>
    ''' <param name="dtTagImportedDate">System.DateTime.</param>
    ''' <param name="blnTagSentToNav">System.Boolean.</param>
    ''' <remarks>Returns the new primary key value.</remarks>
    ''' <exception cref="ApplicationException">Thrown if an error occurs while updating the database.</exception>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal strTagTagNo As String, _
     ByVal strTagRFiD As String, _
     ByVal strTagARGTReferenceNo As String, _
     ByVal strTagLocationCode As String, _
     ByVal strTagTestModel As String, _
     ByVal strTagPaddockNo As String, _
     ByVal intTagSeason As Integer?, _
     ByVal strTagLotNo As String, _
     ByVal strTagLevel As String, _
     ByVal intTagSubAreaNo As Integer?, _
     ByVal intTagGroupNo As Integer?, _
     ByVal intTagBaleNo As Integer?, _
     ByVal intTagNoofBales As Integer?, _
     ByVal intTagNoofCores As Integer?, _
     ByVal dblTagTotalCoreWgt As Double?, _
     ByVal intTagNoofBaleTags As Integer?, _
     ByVal intTagNoofTestLabels As Integer?, _
     ByVal strTagCancelled As String, _
     ByVal strTagTestResult As String, _
     ByVal strTagTestLinesGenerated As String, _
     ByVal strTagDescription As String, _
     ByVal strTagInspector As String, _
     ByVal strTagScheduledInspectionDate As String, _
     ByVal intTagGrowerNo As Integer?, _
     ByVal strTagGrowerName As String, _
     ByVal strTagPaddockName As String, _
     ByVal intTagPrintSequence As Integer?, _
     ByVal strTagPrintSet As String, _
     ByVal strTagReceipted As String, _
     ByVal dtTagDateCreated As Date?, _
     ByVal dtTagTimeCreated As Date?, _
     ByVal strTagUserCreated As String, _
     ByVal strTagGPSMappingRequired As String, _
     ByVal strTagGPSMappingCompleted As String, _
     ByVal dtTagImportedDate As Date?, _
     ByVal blnTagSentToNav As Boolean? _
    ) As System.Guid

        ' The column list and the VALUES list must stay in the same order, and every @name here
        ' must have a parameter of the same name added below. SqlClient binds parameters by name,
        ' so the order of the Add calls does not matter. TagID is not produced by the database. It
        ' is the GUID created in this method.
        Const strSQL As String = "INSERT INTO [hTag] ([TagID], [TagTagNo], [TagRFiD], [TagARGTReferenceNo], [TagLocationCode], [TagTestModel], [TagPaddockNo], [TagSeason], [TagLotNo], [TagLevel], [TagSubAreaNo], [TagGroupNo], [TagBaleNo], [TagNoofBales], [TagNoofCores], [TagTotalCoreWgt], [TagNoofBaleTags], [TagNoofTestLabels], [TagCancelled], [TagTestResult], [TagTestLinesGenerated], [TagDescription], [TagInspector], [TagScheduledInspectionDate], [TagGrowerNo], [TagGrowerName], [TagPaddockName], [TagPrintSequence], [TagPrintSet], [TagReceipted], [TagDateCreated], [TagTimeCreated], [TagUserCreated], [TagGPSMappingRequired], [TagGPSMappingCompleted], [TagImportedDate], [TagSentToNav]) VALUES (@TagID, @TagTagNo, @TagRFiD, @TagARGTReferenceNo, @TagLocationCode, @TagTestModel, @TagPaddockNo, @TagSeason, @TagLotNo, @TagLevel, @TagSubAreaNo, @TagGroupNo, @TagBaleNo, @TagNoofBales, @TagNoofCores, @TagTotalCoreWgt, @TagNoofBaleTags, @TagNoofTestLabels, @TagCancelled, @TagTestResult, @TagTestLinesGenerated, @TagDescription, @TagInspector, @TagScheduledInspectionDate, @TagGrowerNo, @TagGrowerName, @TagPaddockName, @TagPrintSequence, @TagPrintSet, @TagReceipted, @TagDateCreated, @TagTimeCreated, @TagUserCreated, @TagGPSMappingRequired, @TagGPSMappingCompleted, @TagImportedDate, @TagSentToNav)"
        ' Declared outside the Try so that the value can be returned after the Try block ends.
        Dim guidTagID As System.Guid

        ' The connection must already be open, and the transaction must belong to it. Otherwise
        ' ExecuteNonQuery fails and the error comes back through the ApplicationException wrapper
        ' below. Nothing is committed or rolled back here. The caller's transaction owns the
        ' outcome.
        Try

            ' Initialise the guidTagID variable - it will be passed back to the caller.
            guidTagID = System.Guid.NewGuid

            ' Insert the Tag.
            Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Add parameters.
                cmd.Parameters.Add("@TagID", SqlDbType.UniqueIdentifier).Value = guidTagID
                ' Each argument that is Nothing becomes DBNull.Value. A SqlParameter whose Value
                ' is Nothing is treated as not supplied, and the INSERT would then fail. An empty
                ' string is not Nothing, so "" is stored as an empty string rather than NULL.
                If strTagTagNo Is Nothing Then
                    cmd.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    ' Strings are passed exactly as given, with no trimming or length check. A
                    ' value longer than the column fails on execute.
                    cmd.Parameters.Add("@TagTagNo", SqlDbType.VarChar).Value = strTagTagNo
                End If
                If strTagRFiD Is Nothing Then
                    cmd.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagRFiD", SqlDbType.VarChar).Value = strTagRFiD
                End If
                If strTagARGTReferenceNo Is Nothing Then
                    cmd.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagARGTReferenceNo", SqlDbType.VarChar).Value = strTagARGTReferenceNo
                End If
                If strTagLocationCode Is Nothing Then
                    cmd.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagLocationCode", SqlDbType.VarChar).Value = strTagLocationCode
                End If
                If strTagTestModel Is Nothing Then
                    cmd.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagTestModel", SqlDbType.VarChar).Value = strTagTestModel
                End If
                If strTagPaddockNo Is Nothing Then
                    cmd.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagPaddockNo", SqlDbType.VarChar).Value = strTagPaddockNo
                End If
                ' For the nullable Integer, Double, Date and Boolean arguments, only a missing
                ' value (Nothing) becomes NULL. A value of 0, 0.0 or False is stored as that
                ' value.
                If intTagSeason Is Nothing Then
                    cmd.Parameters.Add("@TagSeason", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagSeason", SqlDbType.Int).Value = intTagSeason
                End If
                If strTagLotNo Is Nothing Then
                    cmd.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagLotNo", SqlDbType.VarChar).Value = strTagLotNo
                End If
                If strTagLevel Is Nothing Then
                    cmd.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagLevel", SqlDbType.VarChar).Value = strTagLevel
                End If
                If intTagSubAreaNo Is Nothing Then
                    cmd.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagSubAreaNo", SqlDbType.Int).Value = intTagSubAreaNo
                End If
                If intTagGroupNo Is Nothing Then
                    cmd.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagGroupNo", SqlDbType.Int).Value = intTagGroupNo
                End If
                If intTagBaleNo Is Nothing Then
                    cmd.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagBaleNo", SqlDbType.Int).Value = intTagBaleNo
                End If
                If intTagNoofBales Is Nothing Then
                    cmd.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagNoofBales", SqlDbType.Int).Value = intTagNoofBales
                End If
                If intTagNoofCores Is Nothing Then
                    cmd.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagNoofCores", SqlDbType.Int).Value = intTagNoofCores
                End If
                ' SqlDbType.Float holds a .NET Double without loss, so the core weight is stored
                ' as given.
                If dblTagTotalCoreWgt Is Nothing Then
                    cmd.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagTotalCoreWgt", SqlDbType.Float).Value = dblTagTotalCoreWgt
                End If
                If intTagNoofBaleTags Is Nothing Then
                    cmd.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagNoofBaleTags", SqlDbType.Int).Value = intTagNoofBaleTags
                End If
                If intTagNoofTestLabels Is Nothing Then
                    cmd.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagNoofTestLabels", SqlDbType.Int).Value = intTagNoofTestLabels
                End If
                If strTagCancelled Is Nothing Then
                    cmd.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagCancelled", SqlDbType.VarChar).Value = strTagCancelled
                End If
                If strTagTestResult Is Nothing Then
                    cmd.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagTestResult", SqlDbType.VarChar).Value = strTagTestResult
                End If
                If strTagTestLinesGenerated Is Nothing Then
                    cmd.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagTestLinesGenerated", SqlDbType.VarChar).Value = strTagTestLinesGenerated
                End If
                If strTagDescription Is Nothing Then
                    cmd.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagDescription", SqlDbType.VarChar).Value = strTagDescription
                End If
                If strTagInspector Is Nothing Then
                    cmd.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagInspector", SqlDbType.VarChar).Value = strTagInspector
                End If
                ' The scheduled inspection date travels as text (VarChar), not as a DateTime. No
                ' parsing or format check is applied, so any string is stored as it is.
                If strTagScheduledInspectionDate Is Nothing Then
                    cmd.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagScheduledInspectionDate", SqlDbType.VarChar).Value = strTagScheduledInspectionDate
                End If
                If intTagGrowerNo Is Nothing Then
                    cmd.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagGrowerNo", SqlDbType.Int).Value = intTagGrowerNo
                End If
                If strTagGrowerName Is Nothing Then
                    cmd.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagGrowerName", SqlDbType.VarChar).Value = strTagGrowerName
                End If
                If strTagPaddockName Is Nothing Then
                    cmd.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagPaddockName", SqlDbType.VarChar).Value = strTagPaddockName
                End If
                If intTagPrintSequence Is Nothing Then
                    cmd.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagPrintSequence", SqlDbType.Int).Value = intTagPrintSequence
                End If
                If strTagPrintSet Is Nothing Then
                    cmd.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagPrintSet", SqlDbType.VarChar).Value = strTagPrintSet
                End If
                If strTagReceipted Is Nothing Then
                    cmd.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagReceipted", SqlDbType.VarChar).Value = strTagReceipted
                End If
                ' The creation date and the creation time are two separate DateTime parameters.
                ' Each carries a full Date value, so whichever part the caller leaves unused is
                ' stored as well. A Date outside the range of SQL DateTime fails on execute and is
                ' reported through the wrapper below.
                If dtTagDateCreated Is Nothing Then
                    cmd.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagDateCreated", SqlDbType.DateTime).Value = dtTagDateCreated
                End If
                If dtTagTimeCreated Is Nothing Then
                    cmd.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagTimeCreated", SqlDbType.DateTime).Value = dtTagTimeCreated
                End If
                If strTagUserCreated Is Nothing Then
                    cmd.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagUserCreated", SqlDbType.VarChar).Value = strTagUserCreated
                End If
                If strTagGPSMappingRequired Is Nothing Then
                    cmd.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagGPSMappingRequired", SqlDbType.VarChar).Value = strTagGPSMappingRequired
                End If
                If strTagGPSMappingCompleted Is Nothing Then
                    cmd.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TagGPSMappingCompleted", SqlDbType.VarChar).Value = strTagGPSMappingCompleted
                End If
                If dtTagImportedDate Is Nothing Then
                    cmd.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' The imported date follows the same Nothing-to-NULL rule. Nothing means the
                    ' record was not imported.
                    cmd.Parameters.Add("@TagImportedDate", SqlDbType.DateTime).Value = dtTagImportedDate
                End If
                If blnTagSentToNav Is Nothing Then
                    cmd.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = DBNull.Value
                Else
                    ' SqlDbType.Bit stores True as 1 and False as 0.
                    cmd.Parameters.Add("@TagSentToNav", SqlDbType.Bit).Value = blnTagSentToNav
                End If

                ' Execute the INSERT Query.
                cmd.ExecuteNonQuery()

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an
            ' ApplicationException. Callers then still see the abort itself.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped, including SQL errors, a closed connection or a
            ' mismatched transaction. The message names the method and the table, and the original
            ' exception is kept as InnerException. Callers should catch ApplicationException and
            ' look at InnerException for the SqlException details.
            Throw New System.ApplicationException("clsDbhTag.Insert: Error inserting record to table ""hTag"": " & ex.Message, ex)
        End Try

        ' Reached only when ExecuteNonQuery did not throw. The key was created before the INSERT,
        ' so no read-back query is needed to learn it. The row exists only if the caller later
        ' commits the transaction. After a rollback, the returned GUID refers to no record.
        Return guidTagID

    End Function

#End Region

#End Region

End Class
