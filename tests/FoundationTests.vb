Imports System.Reflection

Public Class FoundationTests
    <Fact>
    Public Sub A2_AssemblyFactsComeFromTheBuild()
        ' The build stamps these values into the assembly, so changing the project's assembly
        ' attributes means changing these expectations with them.
        Dim facts As New ExecutingAssemblyAttribute()
        Assert.Equal("ZENVETRO.CALRATRO", facts.Title)
        Assert.Equal("ZENVETRO", facts.Company)
        Assert.Equal("ZENVETRO", facts.Trademark)
        Assert.Equal(New Version(1, 0, 0, 0), facts.Version)
        Assert.Equal("6f1d2a3c-8e4b-4c7a-9b1e-2d5f7a9c0e13", MLClassInherit.GetExecutingAssembly_GuidAttribute())
        Assert.StartsWith("ZENVETRO.CALRATRO, Version=1.0.0.0", MLClassInherit.GetExecutingAssembly_FullName())
        ' The expected string joins the name twice with a two-part version, unlike the four-part
        ' version in the full name above.
        Assert.Equal("ZENVETRO.CALRATRO/ZENVETRO.CALRATRO/1.0", MLClassInherit.PAVA())
        Assert.Equal("ZENVETRO.CALRATRO", MLClassInherit.MyName())
    End Sub

    <Fact>
    Public Sub A3_UIStringsAndPlaceholders()
        Assert.Equal("About", ResXUI.About)
        Assert.Equal("<p>Your message has been sent you shortly.</p>", ResXUI.easm_messagesentsuccessfully)
        ' The licence key resource is expected to be absent, so it reads as Nothing rather than as
        ' text.
        Assert.Null(ResXUI.easm_lickey)
        Assert.Equal(1, ResXUI.Indian_Flag.Width)
        Assert.Equal(1, ResXUI.applications_72.Width)
        Assert.Equal(0, ResXUI.Alert.Length)
        ' Fetches every entry of the named resource set for the culture, keyed by resource name,
        ' so any single string can be checked by key.
        Dim all As Dictionary(Of String, Object) = Resource_Handler.GetResourceDictSO("ZENVETRO.CALRATRO", "ResXUI", "en-US", GetType(ResXUI).Assembly)
        Assert.Equal("Add New", all("AddNew"))
    End Sub

    <Fact>
    Public Sub B2_TypedTextBecomesARangeBound()
        Assert.Equal(New Date(2024, 2, 29), DateUtility.GetDate("2024-02-29"))
        ' MaxDate turns a date-only bound into the last instant of that day, 23:59:59.997, the
        ' latest time SQL Server datetime can hold within a day.
        Assert.Equal(New Date(2024, 2, 29, 23, 59, 59, 997), DateUtility.GetDate("2024-02-29", DateUtility.DateRange.MaxDate))
        ' Text that does not parse falls back to 1 January 1753, the earliest SQL datetime, and an
        ' empty MaxDate bound falls back to the SQL maximum.
        Assert.Equal(New Date(1753, 1, 1), DateUtility.GetDate("not a date"))
        Assert.Equal(Data.SqlTypes.SqlDateTime.MaxValue.Value, DateUtility.GetDate("", DateUtility.DateRange.MaxDate))
    End Sub

    <Fact>
    Public Sub C6_PermutationsOfThreeCharacters()
        ' With True the six orderings come back in alphabetical order, even though the input
        ' starts as "cab".
        Assert.Equal({"abc", "acb", "bac", "bca", "cab", "cba"}, Permutation.Create("cab".ToCharArray(), True))
        Assert.Empty(Permutation.Create(New Char() {}))
        Assert.Throws(Of ArgumentNullException)(Function() Permutation.Create(Nothing))
    End Sub
End Class
