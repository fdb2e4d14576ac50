''' <summary>
''' Checks that record classes built from one query row turn its columns into text, dates and
''' numbers. It also checks that a Partner built from a connection, and a CustData built with no
''' row, keep the values set on them.
''' </summary>
Public Class RecordTests
    <Fact>
    Sub RecordsReadRowValuesDatesAndNumbersAndWhatWasSet()
        Sql("drop table if exists rec_test; create table rec_test (ap7cid varchar(10), custname varchar(20), mcdatee date, installdate varchar(20), mcamt numeric(10,2), listno varchar(10), logdate varchar(20), recdate date, closedate date, rectime varchar(10), username varchar(20))")
        ' The row holds awkward values on purpose: date text that is no date, a number followed by
        ' letters, an empty string and a NULL date, so each fallback shows in the asserts below.
        Sql("insert into rec_test values ('C1', '王小明', '2026-03-04', 'not a date', 1234.50, '12abc', '', '2026-01-02', NULL, '10:30', 'u1')")
        Dim oFC As New FitsConnection(getIni(Path.Combine(App.Path, "AutoHQM.ini.orig"), "PARAM", "GCNT"))
        Dim oRS As FitsRS = oFC.Execute("select * from rec_test", 0)
        Dim oCust As New CustData(oRS)
        ' Date columns come back as yyyy/MM/dd text, and text that is no date, such as 'not a
        ' date', comes back empty instead of failing.
        Assert.Equal({"C1", "王小明", "2026/03/04", ""}, {oCust.AP7CID, oCust.CustName, oCust.MCDateE, oCust.InstallDate})
        Assert.Equal(1234.5D, oCust.MCAmt)
        ' '12abc' reads as 12, keeping only the leading digits.
        Assert.Equal(12, oCust.ListNo)
        ' The table has no corpname column, so a field missing from the row stays Nothing.
        Assert.Null(oCust.CorpName)
        Assert.Equal("", New CustLog(oRS).LogDate)
        Assert.Equal("2026/01/02", New CustNote(oRS).RecDate)
        Dim oServ As New ServiceLog(oRS)
        Assert.Equal({"", "10:30", "2026/01/02"}, {oServ.CloseDate, oServ.RecTime, oServ.RecDate})
        Assert.Equal("u1", New PUser(oRS).UserName)
        Dim oPartner As New Partner(oFC)
        ' The setter normalises a dash date with a one-digit month and day, so 2026-5-6 becomes
        ' 2026/05/06; MCDateE, never set, reads as empty.
        oPartner.MCDateB = "2026-5-6"
        oPartner.MCAmt = 9.5D
        oPartner.PartnerName = "北區"
        Assert.Equal({"2026/05/06", "", "北區"}, {oPartner.MCDateB, oPartner.MCDateE, oPartner.PartnerName})
        Assert.Equal(9.5D, oPartner.MCAmt)
        Dim oEmpty As New CustData
        oEmpty.ListNo = 7
        Assert.Equal(7, oEmpty.ListNo)
        Assert.Equal(0D, oEmpty.MCAmt)
        oFC.Close()
    End Sub
End Class
