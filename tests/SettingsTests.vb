Imports Xunit
Imports Microsoft.Win32

''' <summary>
''' The settings in INI files and the registry: user settings (frmMasterUser), sort keys (frmSort)
''' and the keys of both programs' InitialValues.
''' </summary>
Public Class SettingsTests

    Private Shared Sub SetSeshu(ByVal value As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\BriteVan")
            key.SetValue("Seshu", value)
        End Using
    End Sub

    Private Shared Function Ini(ByVal key As String) As String
        Dim line As String = IO.File.ReadAllLines("C:\BriteVan\BriteVan.ini").FirstOrDefault(Function(l) l.StartsWith(key & "="))
        Return If(line Is Nothing, Nothing, line.Substring(key.Length + 1))
    End Function

    Private Shared Function OpenUserSettings() As BriteVan.frmMasterUser
        Dim f As New BriteVan.frmMasterUser
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub UserSettingsShowAndRegisterTheCaptionsAndTheClientLabel()
        Using folder As New DataFolder()
            Temple.Start()
            SetSeshu("願主")
            Try
                UserSettingsJob()
            Finally
                SetSeshu("施主")
            End Try
        End Using
    End Sub

    Private Shared Sub UserSettingsJob()
        Dim f As BriteVan.frmMasterUser = OpenUserSettings()
        Assert.Equal({"整理番号", "地区名", "願主"}, {f.txtMoji1.Text, f.txtMoji2.Text, f.txtSeshu.Text})
        f.txtMoji1.Text = "会員番号"
        f.txtMoji2.Text = "班"
        f.txtSeshu.Text = "施主様"
        f.btnEdit.PerformClick()
        f = OpenUserSettings()
        Assert.Equal({"会員番号", "班", "施主様"}, {f.txtMoji1.Text, f.txtMoji2.Text, f.txtSeshu.Text})
        Assert.Equal({"会員番号", "班"}, {Ini("Moji1"), Ini("Moji2")})
        Assert.Equal("施主様", Registry.LocalMachine.OpenSubKey("SOFTWARE\BriteVan").GetValue("Seshu"))

        f.txtMoji2.Text = "組"
        Using d As New Dialogs(DialogResult.Yes)
            f.Close()
            Assert.Equal({"登録しますか？"}, d.Messages)
        End Using
        Assert.Equal("組", Ini("Moji2"))
    End Sub

    <Fact>
    Public Sub SortKeysAreSavedAsTheSortExpression()
        Using folder As New DataFolder()
            Temple.Start()
            Temple.OpenMenu().Close()
            BriteVan.Module1.SortFormName = "frmEchoList"
            Dim f As New BriteVan.frmSort
            f.Show()
            Dim captions As List(Of String) = f.lstSort1.Items.Cast(Of BriteVan.clsFieldNames)().Select(Function(i) i.FName).ToList()
            Assert.Equal(48, captions.Count)
            Assert.Equal(48, f.lstSort3.Items.Count)
            Assert.Equal({"通番", "整理番号", "御斎", "記念品", "塔婆A", "戒名", "命日", "享年"}, {captions(0), captions(12), captions(14), captions(15), captions(20), captions(26), captions(28), captions(37)})
            f.lstSort1.SelectedIndex = captions.IndexOf("西暦")
            f.lstSort2.SelectedIndex = captions.IndexOf("入金額計")
            f.lstSort3.SelectedIndex = captions.IndexOf("通番")
            f.btnSort.PerformClick()
            Const expected As String = "EchoList.Seireki DESC, EchoList.Tuki, EchoList.Hi, EchoBeliever.Kingaku, EchoList.ID"
            Assert.Equal(expected, BriteVan.Module1.SortSelectText)
            Assert.Equal(expected, Ini("SortSaveEcho"))
        End Using
    End Sub

    <Fact>
    Public Sub InitialValuesGiveTheFileValueOrTheDefault()
        Using folder As New DataFolder()
            Assert.Equal("C:\BriteVan\BriteVan.mdb", BriteVan.InitialValues.Ini_InitialValues("EchoFileName"))
            Assert.Equal("C:\BriteVan\BriteVan.mdb", mdbFieldAdd.InitialValues.Ini_InitialValues("EchoFileName"))
            Assert.Equal("戒名", BriteVan.InitialValues.IniJalribex_InitialValues("CultName"))
            Assert.Equal("〇〇寺", mdbFieldAdd.InitialValues.IniJalribex_InitialValues("TeraName"))
            Assert.Equal(True, BriteVan.InitialValues.IniJalribex_InitialValues("RChiku"))
            Assert.Null(BriteVan.InitialValues.Ini_InitialValues("NoSuchKey"))
            Assert.Null(mdbFieldAdd.InitialValues.IniJalribex_InitialValues("NoSuchKey"))

            IO.File.WriteAllText("C:\JALRIBEX2004\jalribex2004.ini", "[startup]" & vbCrLf & "RChiku=False" & vbCrLf & "cultname = ""法名""" & vbCrLf)
            IO.File.Delete("C:\BriteVan\BriteVan.ini")
            Assert.Equal(False, BriteVan.InitialValues.IniJalribex_InitialValues("RChiku"))
            Assert.Equal("法名", BriteVan.InitialValues.IniJalribex_InitialValues("CultName"))
            Assert.Equal("", BriteVan.InitialValues.IniJalribex_InitialValues("TeraName"))
            Assert.Equal("享年", BriteVan.InitialValues.IniJalribex_InitialValues("KyounenName"))
            Assert.Equal("c:\BriteVan\BriteVan.mdb", BriteVan.InitialValues.Ini_InitialValues("EchoFileName"))
            Assert.Equal("整理番号", mdbFieldAdd.InitialValues.Ini_InitialValues("Moji1"))
            Assert.Equal("c:\BriteVan\Atena.mdb", mdbFieldAdd.InitialValues.IniJalribex_InitialValues("AtenaFileName"))
        End Using
    End Sub
End Class
