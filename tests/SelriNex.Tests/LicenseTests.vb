''' <summary>The licence check (Common_Functions.LicenseLevel, in SelteVia and again in BriteZa) in force.</summary>
Public Class LicenseTests

    Private Const RegistrationKey As String = "Software\SelriNex\SelriNexLayoutManager"

    ''' <summary>Without a registration, and with one whose serial does not check out, the level is the lowest and
    ''' Add and AddNew of both managers add nothing. The registration is written to (Mono's) registry and removed.</summary>
    <Fact>
    Public Sub WithoutAValidRegistrationTheLevelIsTheLowestAndNothingIsAdded()
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\SelriNex"))
        Dim folder = LayoutTests.NewFolder()
        Dim app = MxApplication.Start(LayoutTests.WriteDocumentHoldingLayouts(folder))
        Try
            Dim pages As New SelteVia.FENDEVEXPageLayoutManager()
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            AssertRefused(pages, series)

            Using key = Registry.LocalMachine.CreateSubKey(RegistrationKey)
                key.SetValue("Organization Name", "Harbour Survey Office")
                key.SetValue("Serial Number", "4711-0815-2342")
                key.SetValue("Installation Date", Date.Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture))
            End Using
            AssertRefused(pages, series)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("Software\SelriNex", False)
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    Private Shared Sub AssertRefused(pages As SelteVia.FENDEVEXPageLayoutManager, series As BriteZa.FENDEVEXSeriesLayoutManager)
        Assert.Equal(SelteVia.FENDEVEXLicense.FENDEVEXNone, CType(CheckedLevel(GetType(SelteVia.FENDEVEXPageLayoutManager)), SelteVia.FENDEVEXLicense))
        Assert.Equal(BriteZa.FENDEVEXLicense.FENDEVEXNone, CType(CheckedLevel(GetType(BriteZa.FENDEVEXSeriesLayoutManager)), BriteZa.FENDEVEXLicense))
        Dim layout As IPageLayout = pages.Copy("PageLayout1")
        pages.AddNew()
        pages.Add(layout, "Overview")
        series.AddNew()
        series.Add(layout, "Extra Series")
        Assert.Equal(3, CInt(pages.Count))
        Assert.Equal(2, CInt(series.Count))
    End Sub

    ''' <summary>The part's LicenseLevel(False), checked afresh (its last answer is otherwise kept for a minute).</summary>
    Private Shared Function CheckedLevel(manager As Type) As Integer
        Dim functions = manager.Assembly.GetType(manager.Namespace & ".Common_Functions")
        functions.GetField("m_dLicenseChecked", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Date.MinValue)
        Return CInt(functions.GetMethod("LicenseLevel").Invoke(Nothing, {False}))
    End Function

End Class
