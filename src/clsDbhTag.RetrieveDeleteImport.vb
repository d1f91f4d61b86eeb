Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbhTag

#Region " RECORD RETRIEVAL "

	''' <summary>
	''' Loads the hTag row with the given TagID into a DataSet table named "hTag". An unknown ID
	''' gives an empty table, not an error.
	''' </summary>
	Friend Shared Function GetDataSet(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal stTransaction As SqlClient.SqlTransaction,
	 ByVal guidTagID As Guid) As DataSet

		Dim strSQL As String

		Try

			strSQL = "SELECT " &
			 "[TagID], " &
			 "[TagTagNo], " &
			 "[TagRFiD], " &
			 "[TagARGTReferenceNo], " &
			 "[TagLocationCode], " &
			 "[TagTestModel], " &
			 "[TagPaddockNo], " &
			 "[TagSeason], " &
			 "[TagLotNo], " &
			 "[TagLevel], " &
			 "[TagSubAreaNo], " &
			 "[TagGroupNo], " &
			 "[TagBaleNo], " &
			 "[TagNoofBales], " &
			 "[TagNoofCores], " &
			 "[TagTotalCoreWgt], " &
			 "[TagNoofBaleTags], " &
			 "[TagNoofTestLabels], " &
			 "[TagCancelled], " &
			 "[TagTestResult], " &
			 "[TagTestLinesGenerated], " &
			 "[TagDescription], " &
			 "[TagInspector], " &
			 "[TagScheduledInspectionDate], " &
			 "[TagGrowerNo], " &
			 "[TagGrowerName], " &
			 "[TagPaddockName], " &
			 "[TagPrintSequence], " &
			 "[TagPrintSet], " &
			 "[TagReceipted], " &
			 "[TagDateCreated], " &
			 "[TagTimeCreated], " &
			 "[TagUserCreated], " &
			 "[TagGPSMappingRequired], " &
			 "[TagGPSMappingCompleted], " &
			 "[TagImportedDate], " &
			 "[TagSentToNav] " &
			 "FROM [hTag] " &
			 "WHERE [TagID] = @TagID"

			Using scmCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@TagID", guidTagID)
				Using sdaDataAdapter = New SqlDataAdapter(scmCommand)
					GetDataSet = New DataSet()
					sdaDataAdapter.Fill(GetDataSet, "hTag")
				End Using
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.GetDataSet: Error retrieving data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Function

	Friend Shared Function GetRecord(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal stTransaction As SqlClient.SqlTransaction,
	 ByVal guidTagID As Guid) As DataSet

		Dim strSQL As String

		Try

			strSQL = "SELECT " &
			 "[TagID], " &
			 "[TagTagNo], " &
			 "[TagRFiD], " &
			 "[TagARGTReferenceNo], " &
			 "[TagLocationCode], " &
			 "[TagTestModel], " &
			 "[TagPaddockNo], " &
			 "[TagSeason], " &
			 "[TagLotNo], " &
			 "[TagLevel], " &
			 "[TagSubAreaNo], " &
			 "[TagGroupNo], " &
			 "[TagBaleNo], " &
			 "[TagNoofBales], " &
			 "[TagNoofCores], " &
			 "[TagTotalCoreWgt], " &
			 "[TagNoofBaleTags], " &
			 "[TagNoofTestLabels], " &
			 "[TagCancelled], " &
			 "[TagTestResult], " &
			 "[TagTestLinesGenerated], " &
			 "[TagDescription], " &
			 "[TagInspector], " &
			 "[TagScheduledInspectionDate], " &
			 "[TagGrowerNo], " &
			 "[TagGrowerName], " &
			 "[TagPaddockName], " &
			 "[TagPrintSequence], " &
			 "[TagPrintSet], " &
			 "[TagReceipted], " &
			 "[TagDateCreated], " &
			 "[TagTimeCreated], " &
			 "[TagUserCreated], " &
			 "[TagGPSMappingRequired], " &
			 "[TagGPSMappingCompleted], " &
			 "[TagImportedDate], " &
			 "[TagSentToNav] " &
			 "FROM [hTag] " &
			 "WHERE [TagID] = @TagID"

			Using scmCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@TagID", guidTagID)
				Using sdaDataAdapter = New SqlDataAdapter(scmCommand)
					GetRecord = New DataSet()
					sdaDataAdapter.Fill(GetRecord, "hTag")
				End Using
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.GetRecord: Error retrieving data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Function

	''' <summary>
	''' Builds an equality filter from the parameters, ANDed together. The DataSet table is named
	''' "hTag".
	''' </summary>
	Friend Shared Function GetRecord(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal stTransaction As SqlClient.SqlTransaction,
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) As DataSet

		Dim listWhere As List(Of String)
		Dim spParameter As SqlParameter
		Dim strSQL As String

		Try

			listWhere = New List(Of String)

			strSQL = "SELECT " &
			 "[TagID], " &
			 "[TagTagNo], " &
			 "[TagRFiD], " &
			 "[TagARGTReferenceNo], " &
			 "[TagLocationCode], " &
			 "[TagTestModel], " &
			 "[TagPaddockNo], " &
			 "[TagSeason], " &
			 "[TagLotNo], " &
			 "[TagLevel], " &
			 "[TagSubAreaNo], " &
			 "[TagGroupNo], " &
			 "[TagBaleNo], " &
			 "[TagNoofBales], " &
			 "[TagNoofCores], " &
			 "[TagTotalCoreWgt], " &
			 "[TagNoofBaleTags], " &
			 "[TagNoofTestLabels], " &
			 "[TagCancelled], " &
			 "[TagTestResult], " &
			 "[TagTestLinesGenerated], " &
			 "[TagDescription], " &
			 "[TagInspector], " &
			 "[TagScheduledInspectionDate], " &
			 "[TagGrowerNo], " &
			 "[TagGrowerName], " &
			 "[TagPaddockName], " &
			 "[TagPrintSequence], " &
			 "[TagPrintSet], " &
			 "[TagReceipted], " &
			 "[TagDateCreated], " &
			 "[TagTimeCreated], " &
			 "[TagUserCreated], " &
			 "[TagGPSMappingRequired], " &
			 "[TagGPSMappingCompleted], " &
			 "[TagImportedDate], " &
			 "[TagSentToNav] " &
			 "FROM [hTag]"

			For Each spParameter In aspParams

				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException(
					 "Parameter name missing leading '@'. " &
					 "Parameter: " & spParameter.ParameterName)
				End If

				' The column name is taken from the parameter name minus the '@'. For example,
				' "@TagTagNo" becomes "[TagTagNo] = @TagTagNo", so parameter names must match hTag
				' column names exactly.
				listWhere.Add(
				 "[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " &
				 spParameter.ParameterName)

			Next spParameter

			' With no parameters there is no WHERE clause, and the whole table is returned.
			If listWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using scmCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' The caller's SqlParameter objects are attached to this command. Reusing the same
				' objects in another command while they are still attached makes ADO.NET throw.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter = New SqlDataAdapter(scmCommand)
					GetRecord = New DataSet()
					sdaDataAdapter.Fill(GetRecord, "hTag")
				End Using
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.GetRecord: Error retrieving data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Function

	Friend Shared Function GetRecordLike(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal stTransaction As SqlClient.SqlTransaction,
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) As DataSet

		Dim listWhere As List(Of String)
		Dim spParameter As SqlParameter
		Dim strSQL As String

		Try

			listWhere = New List(Of String)

			strSQL = "SELECT " &
			 "[TagID], " &
			 "[TagTagNo], " &
			 "[TagRFiD], " &
			 "[TagARGTReferenceNo], " &
			 "[TagLocationCode], " &
			 "[TagTestModel], " &
			 "[TagPaddockNo], " &
			 "[TagSeason], " &
			 "[TagLotNo], " &
			 "[TagLevel], " &
			 "[TagSubAreaNo], " &
			 "[TagGroupNo], " &
			 "[TagBaleNo], " &
			 "[TagNoofBales], " &
			 "[TagNoofCores], " &
			 "[TagTotalCoreWgt], " &
			 "[TagNoofBaleTags], " &
			 "[TagNoofTestLabels], " &
			 "[TagCancelled], " &
			 "[TagTestResult], " &
			 "[TagTestLinesGenerated], " &
			 "[TagDescription], " &
			 "[TagInspector], " &
			 "[TagScheduledInspectionDate], " &
			 "[TagGrowerNo], " &
			 "[TagGrowerName], " &
			 "[TagPaddockName], " &
			 "[TagPrintSequence], " &
			 "[TagPrintSet], " &
			 "[TagReceipted], " &
			 "[TagDateCreated], " &
			 "[TagTimeCreated], " &
			 "[TagUserCreated], " &
			 "[TagGPSMappingRequired], " &
			 "[TagGPSMappingCompleted], " &
			 "[TagImportedDate], " &
			 "[TagSentToNav] " &
			 "FROM [hTag]"

			For Each spParameter In aspParams

				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException(
					 "Parameter name missing leading '@'. " &
					 "Parameter: " & spParameter.ParameterName)
				End If

				' String values are compared with LIKE, so the caller supplies any % or _
				' wildcards. A string without wildcards behaves like equality. All other types use
				' =.
				If TypeOf spParameter.Value Is String Then
					listWhere.Add(
					 "[" & spParameter.ParameterName.Trim("@"c) & "]" &
					 " LIKE " & spParameter.ParameterName)
				Else
					listWhere.Add(
					 "[" & spParameter.ParameterName.Trim("@"c) & "]" &
					 " = " & spParameter.ParameterName)
				End If

			Next spParameter

			If listWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using scmCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter = New SqlDataAdapter(scmCommand)
					GetRecordLike = New DataSet()
					sdaDataAdapter.Fill(GetRecordLike, "hTag")
				End Using
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.GetRecord: Error retrieving data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Function

#End Region

#Region " RECORD DELETION "

	''' <summary>
	''' Opens its own connection, so this delete runs outside any transaction the caller may hold
	''' and commits immediately.
	''' </summary>
	Friend Shared Sub Delete(ByVal guidTagID As Guid)
		Dim strSQL As String

		Try

			strSQL = "DELETE FROM [hTag] WHERE [TagID] = @TagID"

			Using scConnection = New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand = New SqlCommand(strSQL, scConnection)
					scmCommand.Parameters.AddWithValue("@TagID", guidTagID)
					scmCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.Delete: Error deleting data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Sub

	''' <summary>
	''' Runs on the caller's open connection without a transaction. If that connection has a pending
	''' local transaction, SqlCommand refuses to execute.
	''' </summary>
	Friend Shared Sub Delete(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal guidTagID As Guid)

		Dim strSQL As String

		Try

			strSQL = "DELETE FROM [hTag] WHERE [TagID] = @TagID"

			Using scmCommand = New SqlCommand(strSQL, scConnection)
				scmCommand.Parameters.AddWithValue("@TagID", guidTagID)
				scmCommand.ExecuteNonQuery()
			End Using

		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.Delete: Error deleting data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Sub

	''' <summary>
	''' Joins the caller's transaction, so the delete is undone if the caller rolls back.
	''' </summary>
	Friend Shared Sub Delete(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal stTransaction As SqlClient.SqlTransaction,
	 ByVal guidTagID As Guid)

		Dim strSQL As String

		Try

			strSQL = "DELETE FROM [hTag] WHERE [TagID] = @TagID"

			Using scmCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@TagID", guidTagID)
				scmCommand.ExecuteNonQuery()
			End Using

		' The abort is caught first and rethrown unchanged so it is never wrapped in the
		' ApplicationException below, which callers would otherwise treat as an ordinary data
		' error.
		Catch exThreadAbort As ThreadAbortException
			Throw

		Catch exGeneral As Exception
			Throw New ApplicationException(
			 "clsDbhTag.Delete: Error deleting data " &
			 "from table ""hTag"": " &
			 exGeneral.Message, exGeneral)

		End Try

	End Sub

#End Region

#Region " IMPORT "

    Friend Shared Sub Import(ByVal ds As DataSet)
        Dim strTagNo As String = ""
        Dim TagRFiD As String = ""
        Dim strARGTReferenceNo As String
        Dim intLocationCode As Integer
        Dim intTestModel As Integer
        Dim strPaddockNo As String
        Dim intSeason As Integer
        Dim strLotNo As String
        Dim strLevel As String
        Dim intSubAreaNo As Integer
        Dim intGroupNo As Integer
        Dim intBaleNo As Integer
        Dim intNoofBales As Integer
        Dim intNoofCores As Integer
        Dim dblTotalCoreWgt As Double
        Dim intNoofBaleTags As Integer
        Dim intNoofTestLabels As Integer
        Dim strCancelled As String
        Dim strTestResult As String
        Dim strTestLinesGenerated As String
        Dim strDescription As String
        Dim strInspector As String
        Dim strScheduledInspectionDate As String
        Dim intGrowerNo As Integer
        Dim strGrowerName As String
        Dim strPaddockName As String
        Dim intPrintSequence As Integer
        Dim strPrintSet As String
        Dim strReceipted As String
        Dim dtmDateCreated As Date
        Dim dtmTimeCreated As Date
        Dim strUserCreated As String
        Dim GPSMappingRequired As String
        Dim GPSMappingCompleted As String
        Dim strException As String = ""
        ' No transaction wraps the loop, so rows inserted before a failing row stay in place. Any
        ' exception ends the loop and reaches the caller with the tag number it stopped at.
        Try
            Using cnn As New SqlConnection(g_strConnectionString)
                cnn.Open()
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1

                    ' Source columns are read by their display headers, such as "Tag No.", from
                    ' the first table only. A DBNull in any column except "Generic Description"
                    ' fails the implicit conversion and ends the import at that row.
                    strTagNo = ds.Tables(0).Rows(i)("Tag No.")
                    strARGTReferenceNo = ds.Tables(0).Rows(i)("ARGT Reference No.")
                    intLocationCode = ds.Tables(0).Rows(i)("Location Code")

                    intTestModel = ds.Tables(0).Rows(i)("Test Model")
                    strPaddockNo = ds.Tables(0).Rows(i)("Paddock No.")
                    intSeason = CInt(ds.Tables(0).Rows(i)("Season"))
                    strLotNo = ds.Tables(0).Rows(i)("Lot No.")
                    strLevel = CStr(ds.Tables(0).Rows(i)("Level"))
                    intSubAreaNo = ds.Tables(0).Rows(i)("SubArea No.")
                    intGroupNo = ds.Tables(0).Rows(i)("Group No.")
                    intBaleNo = ds.Tables(0).Rows(i)("Bale No.")


                    ' Every imported tag gets these fixed values. Counts start at 1, test result
                    ' is "Negative", and the creating user is "RFiD System"; TagSentToNav is
                    ' stored as False.
                    intNoofBales = 1
                    intNoofCores = 1
                    dblTotalCoreWgt = 1
                    intNoofBaleTags = 1
                    intNoofTestLabels = 1
                    strCancelled = "No"
                    strTestResult = "Negative"
                    strTestLinesGenerated = "Yes"
                    If ds.Tables(0).Rows(i)("Generic Description") Is DBNull.Value Then
                        strDescription = ""
                    Else
                        strDescription = ds.Tables(0).Rows(i)("Generic Description")
                    End If
                    strInspector = ""
                    strScheduledInspectionDate = ""
                    intGrowerNo = ds.Tables(0).Rows(i)("Grower No.")
                    strGrowerName = ds.Tables(0).Rows(i)("Grower Name")
                    strPaddockName = ds.Tables(0).Rows(i)("Paddock Name")
                    intPrintSequence = 0
                    strPrintSet = ""
                    strReceipted = ""
                    ' Date and time come from two separate Now() calls, so they can differ by a
                    ' few ticks.
                    dtmDateCreated = Now()
                    dtmTimeCreated = Now()
                    strUserCreated = "RFiD System"
                    GPSMappingRequired = "No"
                    GPSMappingCompleted = "No"

                    ' TagRFiD is still empty here, so every imported row is skipped by
                    ' UploadToNav, which requires TagRFiD <> '', until an RFID is stored for it.
                    clsDbhTag.Insert(cnn, strTagNo, TagRFiD, strARGTReferenceNo, intLocationCode, intTestModel, strPaddockNo, intSeason, strLotNo, strLevel, intSubAreaNo, intGroupNo, intBaleNo, intNoofBales, intNoofCores, dblTotalCoreWgt, intNoofBaleTags, intNoofTestLabels, strCancelled, strTestResult, strTestLinesGenerated, strDescription, strInspector, strScheduledInspectionDate, intGrowerNo, strGrowerName, strPaddockName, intPrintSequence, strPrintSet, strReceipted, dtmDateCreated, dtmTimeCreated, strUserCreated, GPSMappingRequired, GPSMappingCompleted, Now(), False)

                Next i
                cnn.Close()
            End Using
        Catch ex As Exception
            If CBool(clsAppConfigSettings.ReadSetting("Debug")) = True Then MessageBox.Show("clsDbhTag:Import - " & ex.Message)
            If String.IsNullOrEmpty(strException) Then
                strException = strTagNo
            Else
                strException += vbCrLf & strTagNo
            End If
            Throw New ApplicationException("clsDbhTag:Import - stopped at tag " & strException & ": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " DB-SPECIFIC FUNCTIONS "
    ''' <summary>
    ''' Uses the caller's open connection with no transaction, as GetRFiD, GetID, CheckRFiDTag and
    ''' GetTagNo do, so the connection must be open, have no other open reader, and have no pending
    ''' local transaction.
    ''' </summary>
    Friend Shared Function GetNoOfBales(ByVal cnn As SqlClient.SqlConnection, ByVal strTagNo As String) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim intNoOfBales As Integer = 0
        Dim rdr As SqlClient.SqlDataReader
        Dim strSelect As String
        ' GROUP BY yields one row per matching tag number, or no row at all. For example, three
        ' hTag rows with TagTagNo "A1" give 3, and an unknown tag number leaves the result at 0.
        strSelect = "SELECT COUNT(*) AS NoOfBales FROM hTag " &
                                "WHERE (TagTagNo = @TagTagNo) " &
                                "GROUP BY TagTagNo"
        cmd = New SqlClient.SqlCommand(strSelect, cnn)

        With cmd
            .Parameters.AddWithValue("@TagTagNo", strTagNo).Value = strTagNo
        End With

        rdr = cmd.ExecuteReader

        While rdr.Read = True
            intNoOfBales = CInt(rdr(0))
        End While
        rdr.Close()
        Return intNoOfBales
    End Function
    ''' <summary>
    ''' If no row matches, "" is returned. If several rows share the TagID, the last one read wins.
    ''' </summary>
    Friend Shared Function GetRFiD(ByVal cnn As SqlClient.SqlConnection, ByVal guidTagID As Guid) As String
        Dim cmd As SqlClient.SqlCommand
        Dim TagRFiD As String = ""
        Dim rdr As SqlClient.SqlDataReader
        Dim strSelect As String
        strSelect = "SELECT TagRFiD FROM hTag " & "WHERE (TagID = @TagID)"
        cmd = New SqlClient.SqlCommand(strSelect, cnn)

        With cmd
            .Parameters.AddWithValue("@TagID", guidTagID).Value = guidTagID
        End With

        rdr = cmd.ExecuteReader

        While rdr.Read = True
            TagRFiD = CStr(rdr(0))
        End While
        rdr.Close()
        Return TagRFiD
    End Function
    ''' <summary>
    ''' Uses its own connection and returns every tag not yet sent to accounting that already has an
    ''' RFID, in a table named "hTag".
    ''' </summary>
    Friend Shared Function UploadToNav() As DataSet
        Dim ds As New DataSet
        Dim sqlSelect As String
        sqlSelect = "SELECT TagID, TagTagNo, TagRFiD, TagARGTReferenceNo, TagLocationCode, TagTestModel, TagPaddockNo, TagSeason, " _
                & "TagLotNo, TagLevel, TagSubAreaNo, TagGroupNo, TagBaleNo, TagNoofBales, TagNoofCores, TagTotalCoreWgt, " _
                & "TagNoofBaleTags, TagNoofTestLabels, TagCancelled, TagTestResult, TagTestLinesGenerated, TagDescription, " _
                & "TagInspector, TagScheduledInspectionDate, TagGrowerNo, TagGrowerName, TagPaddockName, TagPrintSequence, " _
                & "TagPrintSet, TagReceipted, TagDateCreated, TagTimeCreated, TagUserCreated, TagGPSMappingRequired, " _
                & "TagGPSMappingCompleted, TagImportedDate, TagSentToNav FROM hTag " _
                & "WHERE (TagSentToNav = 0) AND (TagRFiD <> '')"
        Using cnn As New SqlClient.SqlConnection(g_strConnectionString)
            Dim sqlCmd As New SqlClient.SqlCommand(sqlSelect, cnn)
            cnn.Open()
            Dim da As New SqlClient.SqlDataAdapter(sqlCmd)
            da.Fill(ds, "hTag")
            cnn.Close()
        End Using
        Return ds
    End Function
    ''' <summary>
    ''' If no row matches, Guid.Empty is returned. If the tag number appears on several rows, the
    ''' TagID of the last row read is returned.
    ''' </summary>
    Friend Shared Function GetID(ByVal cnn As SqlClient.SqlConnection, ByVal strTagNo As String) As Guid
        Dim cmd As SqlClient.SqlCommand
        Dim TagID As Guid
        Dim rdr As SqlClient.SqlDataReader
        Dim strSelect As String
        strSelect = "SELECT TagID FROM hTag " & "WHERE (TagTagNo = @TagTagNo)"
        cmd = New SqlClient.SqlCommand(strSelect, cnn)
        With cmd
            .Parameters.AddWithValue("@TagTagNo", strTagNo).Value = strTagNo
        End With
        rdr = cmd.ExecuteReader
        While rdr.Read = True
            TagID = rdr(0)
        End While
        rdr.Close()
        Return TagID
    End Function
    ''' <summary>
    ''' Returns True when at least one row carries this RFID, and False when none does.
    ''' </summary>
    Friend Shared Function CheckRFiDTag(ByVal cnn As SqlClient.SqlConnection, ByVal TagRFiD As String) As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim strSelect As String
        strSelect = "SELECT TagID FROM hTag " & "WHERE (TagRFiD = @TagRFiD)"
        cmd = New SqlClient.SqlCommand(strSelect, cnn)

        With cmd
            .Parameters.AddWithValue("@TagRFiD", TagRFiD).Value = TagRFiD
        End With

        rdr = cmd.ExecuteReader
        Dim blnValue As Boolean = False
        While rdr.Read = True
            blnValue = True
        End While
        rdr.Close()
        Return blnValue
    End Function
    ''' <summary>
    ''' If the RFID is unknown, "" is returned. If several rows share it, the tag number from the
    ''' last row read wins.
    ''' </summary>
    Friend Shared Function GetTagNo(ByVal cnn As SqlClient.SqlConnection, ByVal TagRFiD As String) As String
        Dim cmd As SqlClient.SqlCommand
        Dim TagNo As String = ""
        Dim rdr As SqlClient.SqlDataReader
        Dim strSelect As String
        strSelect = "SELECT TagTagNo FROM hTag " & "WHERE (TagRFiD = @TagRFiD)"
        cmd = New SqlClient.SqlCommand(strSelect, cnn)
        With cmd
            .Parameters.AddWithValue("@TagRFiD", TagRFiD).Value = TagRFiD
        End With

        rdr = cmd.ExecuteReader
        While rdr.Read = True
            TagNo = CStr(rdr(0))
        End While
        rdr.Close()
        Return TagNo
    End Function
#End Region

End Class
