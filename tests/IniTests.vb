''' <summary>
''' The INI file sits beside the executable, where the main window's fixture keeps its own, so these
''' tests share its collection and never run beside the window's.
''' </summary>
<Collection("Device")>
Public Class IniTests
    ''' <summary>
    ''' The path's backslashes are turned into slashes so the File calls below reach the file that
    ''' Ini reads and writes.
    ''' </summary>
    Private ReadOnly PathIni As String = New Ini().PathIni().Replace("\", "/")

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts with no INI file there,
    ''' including the one the fixture wrote.
    ''' </summary>
    Public Sub New()
        File.Delete(PathIni)
    End Sub

    <Fact>
    Public Sub EveryItemKindIsWrittenAndReadBack()
        Dim s As New StringIni With {.Value = "dir/a"}, n As New IntIni With {.Value = 7}
        Dim d As New DoubleIni With {.Value = 2.5}, b As New BoolIni With {.Value = True}
        Dim tb As New TextBox With {.Text = "abc"}, cb As New CheckBox With {.Checked = True}
        Dim cmb As New ComboBox(), tr As New TrackBar With {.Maximum = 20, .Value = 12}
        cmb.Items.AddRange({"one", "two", "three"})
        ' Ini takes name and item pairs; the plain values 3 and 1.5 are the ninth and tenth pairs,
        ' so on reading they sit in Items(8) and Items(9).
        Dim written As New Ini("S", s, "N", n, "D", d, "B", b, "Tb", tb, "Cb", cb, "Cmb", cmb, "Tr", tr, "I", 3, "F", 1.5)
        ' The index is set after the Ini was built, so getting "three" back shows that WriteIni
        ' reads the combo box when it writes.
        cmb.SelectedIndex = 2
        written.WriteIni()

        Dim s2 As New StringIni With {.Value = ""}, n2 As New IntIni, d2 As New DoubleIni, b2 As New BoolIni
        Dim tb2 As New TextBox, cb2 As New CheckBox, cmb2 As New ComboBox(), tr2 As New TrackBar With {.Maximum = 20}
        cmb2.Items.AddRange({"one", "two", "three"})
        Dim read As New Ini("S", s2, "N", n2, "D", d2, "B", b2, "Tb", tb2, "Cb", cb2, "Cmb", cmb2, "Tr", tr2, "I", 0, "F", 0.0)
        read.ReadIni()
        Assert.Equal(New Object() {3, 1.5}, {read.Items(8).Item, read.Items(9).Item})
        Assert.Equal(("dir/a", 7, 2.5, True), (s2.Value, n2.Value, d2.Value, b2.Value))
        Assert.Equal(("abc", True, "three", 12), (tb2.Text, cb2.Checked, cmb2.Text, tr2.Value))
    End Sub

    <Fact>
    Public Sub NamesMatchWithoutCaseAndUnknownListValuesAreSkipped()
        ' The names differ in case from those given to Ini, FOUR is no item of List, and the last
        ' line has no comma, which must not make ReadIni fail.
        File.WriteAllLines(PathIni, {"WIDTH,5", "list,FOUR", "LIST2,B", "no comma"})
        Dim w As New IntIni, cmb As New ComboBox(), cmb2 As New ComboBox()
        cmb.Items.AddRange({"a", "b"})
        cmb2.Items.AddRange({"a", "b"})
        Dim ini As New Ini("Width", w, "List", cmb, "list2", cmb2)
        ini.ReadIni()
        Assert.Equal(5, w.Value)
        ' The unknown FOUR leaves List at index 0, while LIST2's B selects item b whatever its
        ' case.
        Assert.Equal(0, cmb.SelectedIndex)
        Assert.Equal("b", cmb2.Text)
    End Sub

    <Fact>
    Public Sub WithoutAFileEveryItemKeepsItsValue()
        Dim s As New StringIni With {.Value = "kept"}
        Dim ini As New Ini("S", s)
        ini.ReadIni()
        Assert.Equal("kept", s.Value)
        ' Reading with no file neither changes the items nor creates the file.
        Assert.False(File.Exists(PathIni))
    End Sub

    <Fact>
    Public Sub OddArgumentsNothingAndUnsupportedTypesAreRefused()
        ' An odd argument count and a Nothing item are refused when the Ini is built; a Label
        ' passes there and is refused only by ReadIni and WriteIni.
        Assert.Throws(Of ApplicationException)(Function() New Ini("A", New IntIni, "B"))
        Assert.Throws(Of ApplicationException)(Function() New Ini("A", Nothing))
        Dim unsupported As New Ini("L", New Label())
        File.WriteAllLines(PathIni, {"L,x"})
        Assert.Throws(Of ApplicationException)(Sub() unsupported.ReadIni())
        Assert.Throws(Of ApplicationException)(Sub() unsupported.WriteIni())
    End Sub
End Class
