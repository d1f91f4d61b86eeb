''' <summary>Readers, system check and the buffer, vehicle and photocell rules the reader loop rests on.</summary>
Public Class ReaderTests

    ' 127.0.0.1 has no ARP entry, so GetMAC finds no MAC.
    Private Const LoopbackMAC As String = ""

    <Fact>
    Public Sub SystemCheck_KnownReaderPassesAndEmptyTableFails()
        NewDatabase()
        Dim strError As String = ""
        Assert.False(clsSystemCheck.SystemCheck(strError))
        Assert.Equal("No device logged in system", strError)

        clsDbhDevice.Insert("Reader One", "127.0.0.1", 1, LoopbackMAC, "alien", "password", "", "I", Now, True, True, 0, 0)
        Assert.True(clsSystemCheck.SystemCheck(strError))
        Assert.Equal("", strError)
    End Sub

    <Fact>
    Public Sub SystemCheck_NewMACIsInsertedAsANewReader()
        NewDatabase()
        clsDbhDevice.Insert("Old reader", "127.0.0.1", 1, "AA-BB-CC-DD-EE-FF", "alien", "password", "", "I", Now, True, True, 0, 0)
        Dim strError As String = ""
        Assert.False(clsSystemCheck.SystemCheck(strError))
        Assert.Equal("Detected new reader at IP 127.0.0.1", strError)
        Dim row As DataRow = Query("SELECT DeviceName, DeviceIPAddress, DeviceCode FROM hDevice WHERE DeviceMACAddress = '" & LoopbackMAC & "'")(0)
        Assert.Equal({"Reader One", "127.0.0.1", "1"}, {CStr(row(0)), CStr(row(1)), CStr(row(2))})
    End Sub

    <Fact>
    Public Sub SystemCheck_KnownMACAtANewAddressGetsItsIPUpdated_AndASilentReaderIsReported()
        NewDatabase()
        clsDbhDevice.Insert("Reader Two", "127.0.0.2", 2, "AA-BB-CC-DD-EE-FF", "alien", "password", "", "O", Now, True, True, 0, 0)
        clsDbhDevice.Insert("Moved reader", "127.0.0.3", 3, LoopbackMAC, "alien", "password", "", "I", Now, True, False, 0, 0)
        Dim strError As String = ""
        Assert.False(clsSystemCheck.SystemCheck(strError))
        Assert.Equal("Reader Number 2IP address updated." & vbNewLine & "Can not connect to reader number 3", strError)
        Assert.Equal("127.0.0.2", Query("SELECT DeviceIPAddress FROM hDevice WHERE DeviceCode = 3")(0)(0))
    End Sub

    <Fact>
    Public Sub ReaderCheck_ReportsMissingAntennas()
        Dim strError As String = ""
        Assert.True(clsSystemCheck.Reader_Check("127.0.0.1", strError))
        Assert.Equal("", strError)
        Assert.False(clsSystemCheck.Reader_Check("127.0.0.2", strError))
        Assert.Equal("Cannot detect antenna 2 on reader 2" & vbNewLine, strError)
        Assert.False(clsSystemCheck.Reader_Check("127.0.0.3", strError))
        Assert.Equal("Can not connect to reader number ", strError)
    End Sub

    <Fact>
    Public Sub AntennaCheck_ReadsFourAntennasOrNoneWhenUnreachable()
        Dim bln(3) As Boolean
        clsAlienReader.Reader_CheckAntennaConnected("127.0.0.2", bln(0), bln(1), bln(2), bln(3))
        Assert.Equal({True, True, False, True}, bln)
        clsAlienReader.Reader_CheckAntennaConnected("127.0.0.3", bln(0), bln(1), bln(2), bln(3))
        Assert.Equal({False, False, False, False}, bln)
    End Sub

    <Fact>
    Public Sub Buffer_CheckDirectionInsertReturnAndDisplay()
        NewDatabase()
        clsDbhConfiguration.Insert("ReturnTimer", "10", "Rescan Timer in minutes")
        Using cn As SqlConnection = Open()
            Assert.False(clsDbhBuffer.Check(cn, "E200 3411"))
            Assert.Equal("X"c, clsDbhBuffer.GetDirection(cn, "E200 3411", "B1"))

            Dim guidOld As Guid = clsDbhBuffer.Insert(cn, "B1", "E2003411", "Reader One", "1", "O", 0, 0, Now.AddMinutes(-20), False, Nothing)
            Dim guidNew As Guid = clsDbhBuffer.Insert(cn, "B1", "E2003422", "Reader One", "1", "I", 0, 0, Now, False, Nothing)
            Assert.True(clsDbhBuffer.Check(cn, "E200 3411"))
            Assert.True(clsDbhBuffer.Check(cn, "E2003411"))
            Assert.Equal("O"c, clsDbhBuffer.GetDirection(cn, "E200 3411", "B1"))
            Assert.Equal("X"c, clsDbhBuffer.GetDirection(cn, "E200 3411", "B2"))

            ' Read again within ReturnTimer minutes: returning. Older than that: a new pass.
            Dim chrDirection As Char = "I"c
            Assert.True(clsDbhBuffer.CheckReturn(cn, "E2003422", chrDirection))
            Assert.False(clsDbhBuffer.CheckReturn(cn, "E2003411", chrDirection))
            Assert.Equal("O"c, chrDirection)

            clsDbhBuffer.Update(cn, guidOld, New SqlParameter("@BufferIsSent", True), New SqlParameter("@BufferSentDateTime", Now))
            Dim rows As DataRowCollection = clsDbhBuffer.GetDataDisplay().Tables(0).Rows
            Assert.Equal({guidNew, guidOld}, rows.Cast(Of DataRow).Select(Function(r) CType(r("BufferID"), Guid)))
            Assert.Equal({False, True}, rows.Cast(Of DataRow).Select(Function(r) CBool(r("BufferIsSent"))))
            Assert.Equal(DBNull.Value, rows(0)("BufferSentDateTime"))
        End Using
    End Sub

    <Fact>
    Public Sub Vehicle_FindByTagAndRegoUpdateAndListUnprinted()
        NewDatabase()
        Using cn As SqlConnection = Open()
            Dim strRFiD As String = Left(ConvertStringToHexidecimal("ABC123") & "000000000000000000000000", 24)
            Dim guidVehicle As Guid = clsDbxVehicle.Insert(cn, Now, "ABC123", "", "C1", "Carrier", "E1", strRFiD, False)
            Assert.True(clsDbxVehicle.CheckRFiDTag(cn, strRFiD))
            Assert.False(clsDbxVehicle.CheckRFiDTag(cn, "E2003411"))
            Assert.Equal(guidVehicle, clsDbxVehicle.GetID(cn, "ABC123"))
            Assert.Equal(Guid.Empty, clsDbxVehicle.GetID(cn, "XYZ999"))
            Assert.Equal("ABC123", ConvertHexidecimalToString(Left(strRFiD, 12)))

            Assert.Equal(1, clsDbxVehicle.GetDataSetLike(cn, New SqlParameter("@VehicleIsPrinted", False)).Tables(0).Rows.Count)
            clsDbxVehicle.Update(cn, guidVehicle, New SqlParameter("@VehicleIsPrinted", True), New SqlParameter("@VehicleEntryNo", "E2"))
            Assert.Equal(0, clsDbxVehicle.GetDataSetLike(cn, New SqlParameter("@VehicleIsPrinted", False)).Tables(0).Rows.Count)
            Assert.Equal("E2", clsDbxVehicle.GetDataSetLike(cn, New SqlParameter("@VehicleRego", "ABC%")).Tables(0).Rows(0)("VehicleEntryNo"))
        End Using
    End Sub

    <Fact>
    Public Sub Photocell_LastCrossingReconcileAndDeactivate()
        NewDatabase()
        Using cn As SqlConnection = Open()
            Assert.Equal(Date.MinValue, clsDbhPhotocell.GetLastEntryDatetime(cn))
            Assert.Equal("W"c, clsDbhPhotocell.GetLast(cn))
            Dim dtNewest As Date = New Date(2026, 12, 14, 10, 0, 30)
            clsDbhPhotocell.Insert("I", dtNewest.AddSeconds(-30), True, False)
            clsDbhPhotocell.Insert(cn, "O", dtNewest, True, False)
            Assert.Equal(dtNewest, clsDbhPhotocell.GetLastEntryDatetime(cn))
            Assert.Equal("O"c, clsDbhPhotocell.GetLast(cn))

            clsDbhPhotocell.Reconcile(cn)
            Assert.Equal({True, False}, Query("SELECT PhotocellIsReconciled FROM hPhotocell ORDER BY PhotocellDateTime").Cast(Of DataRow).Select(Function(r) CBool(r(0))))

            clsDbhPhotocell.ChangeActiveStatus()
            Assert.Equal("W"c, clsDbhPhotocell.GetLast(cn))
        End Using
    End Sub

End Class
