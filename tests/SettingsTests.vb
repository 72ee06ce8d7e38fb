Imports Xunit
Imports Microsoft.Win32

''' <summary>
''' The settings in INI files and the registry: user settings (frmMasterUser), sort keys (frmSort)
''' and the keys of both programs' InitialValues.
''' </summary>
Public Class SettingsTests

    Private Shared Sub SetSeshu(ByVal value As String)
        ' CreateSubKey opens the key, or creates it when it is missing.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\BriteVan")
            key.SetValue("Seshu", value)
        End Using
    End Sub

    Private Shared Function Ini(ByVal key As String) As String
        ' Takes the first line that starts with KEY= and returns the rest of it untrimmed, or
        ' Nothing when no line matches; sections are ignored.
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
            ' The registry outlives the data folder, so the value is set to 施主 again in Finally
            ' even when the job fails.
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
        ' The two captions come from the INI defaults and the client label from the registry value
        ' set above.
        Assert.Equal({"整理番号", "地区名", "願主"}, {f.txtMoji1.Text, f.txtMoji2.Text, f.txtSeshu.Text})
        f.txtMoji1.Text = "会員番号"
        f.txtMoji2.Text = "班"
        f.txtSeshu.Text = "施主様"
        ' Saving writes the captions to the INI file and the client label to the registry, and a
        ' fresh screen reads them back.
        f.btnEdit.PerformClick()
        f = OpenUserSettings()
        Assert.Equal({"会員番号", "班", "施主様"}, {f.txtMoji1.Text, f.txtMoji2.Text, f.txtSeshu.Text})
        Assert.Equal({"会員番号", "班"}, {Ini("Moji1"), Ini("Moji2")})
        Assert.Equal("施主様", Registry.LocalMachine.OpenSubKey("SOFTWARE\BriteVan").GetValue("Seshu"))

        f.txtMoji2.Text = "組"
        Using d As New Dialogs(DialogResult.Yes)
            ' Closing with an unsaved change asks whether to save; Yes writes the new caption.
            f.Close()
            Assert.Equal({"登録しますか？"}, d.Messages)
        End Using
        Assert.Equal("組", Ini("Moji2"))

        ' Without the registry key the first save makes it.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\BriteVan")
        f = OpenUserSettings()
        ' With the key gone, the screen shows the default label.
        Assert.Equal("施主", f.txtSeshu.Text)
        f.txtSeshu.Text = "願主"
        f.btnEdit.PerformClick()
        Assert.Equal("願主", Registry.LocalMachine.OpenSubKey("SOFTWARE\BriteVan").GetValue("Seshu"))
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
            ' The frmEchoList screen offers 48 captions, and each sort list holds the same set.
            Assert.Equal(48, captions.Count)
            Assert.Equal(48, f.lstSort3.Items.Count)
            Assert.Equal({"通番", "整理番号", "御斎", "記念品", "塔婆A", "戒名", "命日", "享年"}, {captions(0), captions(12), captions(14), captions(15), captions(20), captions(26), captions(28), captions(37)})
            f.lstSort1.SelectedIndex = captions.IndexOf("西暦")
            f.lstSort2.SelectedIndex = captions.IndexOf("入金額計")
            f.lstSort3.SelectedIndex = captions.IndexOf("通番")
            f.btnSort.PerformClick()
            ' One caption can expand to several columns: 西暦 becomes Seireki DESC plus Tuki and Hi,
            ' 入金額計 becomes EchoBeliever.Kingaku and 通番 becomes EchoList.ID.
            Const expected As String = "EchoList.Seireki DESC, EchoList.Tuki, EchoList.Hi, EchoBeliever.Kingaku, EchoList.ID"
            Assert.Equal(expected, BriteVan.Module1.SortSelectText)
            Assert.Equal(expected, Ini("SortSaveEcho"))
        End Using
    End Sub

    ''' <summary>Each key with its default, as KEY=DEFAULT, for both programs' InitialValues.</summary>
    Private Shared ReadOnly BriteVanKeys As String() = {"Moji1=整理番号", "Moji2=地区名", "BelBochi=墓地名", "SortSaveEcho=EchoList.ID, EchoList.ID, EchoList.ID",
                                                        "EchoFileName=c:\BriteVan\BriteVan.mdb", "AtenaFileName=c:\BriteVan\Atena.mdb", "CSVFileName=c:\BriteVan\csv.mdb", "DataDir=c:\BriteVan"}
    Private Shared ReadOnly BriteVanJalribexKeys As String() = {"AppName=", "CultName=", "TeraName=", "Yobina=", "JalribexFileName=c:\jalribex2004\jalribex2004.mdb",
                                                                "GenzaiFileName=c:\jalribex2004\Genzai2004.mdb", "RDate=", "RKingaku1=", "RKingaku2=", "RName=", "RUchiwake1=",
                                                                "RUchiwake2=", "RUchiwake3=", "RUchiwake4=", "RUchiwake5=", "RUchiwake6=", "RYakushoku=", "KyounenName=享年",
                                                                "MeinichiName=命日", "AtenaFileName=c:\BriteVan\Atena.mdb", "CSVFileName=c:\jalribex2004\csv.mdb", "DataDir=c:\jalribex2004"}
    Private Shared ReadOnly MdbFieldAddKeys As String() = {"Moji1=整理番号", "Moji2=地区名", "SortSaveEcho=EchoList.ID, EchoList.ID, EchoList.ID", "EchoFileName=c:\BriteVan\BriteVan.mdb",
                                                           "AtenaFileName=c:\BriteVan\Atena.mdb", "CSVFileName=c:\BriteVan\csv.mdb", "DataDir=c:\BriteVan"}
    Private Shared ReadOnly MdbFieldAddJalribexKeys As String() = {"AppName=", "TeraName=", "JalribexFileName=c:\jalribex2004\jalribex2004.mdb", "HoudicFileName=c:\jalribex2004\houdic2004.mdb",
                                                                   "GenzaiFileName=c:\jalribex2004\Genzai2004.mdb", "KeiriAFileName=c:\jalribex2004\JalribexKeiriA.mdb",
                                                                   "KeiriBFileName=c:\jalribex2004\JalribexKeiriB.mdb", "KeiriFileName=c:\jalribex2004\JalribexKeiri.mdb",
                                                                   "IEFileName=c:\jalribex2004\IE.mdb", "ZaisanFileName=c:\jalribex2004\Zaisan.mdb", "KaihiFileName=c:\jalribex2004\Kaihi.mdb",
                                                                   "AtenaFileName=c:\BriteVan\Atena.mdb", "MiraiFileName=c:\jalribex2004\Mirai.mdb", "SqldataFileName=c:\jalribex2004\Sqldata.mdb",
                                                                   "CSVFileName=c:\jalribex2004\csv.mdb", "UnPaymentFileName=c:\jalribex2004\jalribex.mdb", "DataDir=c:\jalribex2004"}

    <Fact>
    Public Sub EachSettingKeyGivesTheFileValueOrItsDefault()
        Using folder As New DataFolder()
            ' Pairs each of the four readers with its KEY=DEFAULT list.
            Dim readers As New List(Of Tuple(Of Func(Of String, Object), String()))
            readers.Add(Tuple.Create(New Func(Of String, Object)(AddressOf BriteVan.InitialValues.Ini_InitialValues), BriteVanKeys))
            readers.Add(Tuple.Create(New Func(Of String, Object)(AddressOf BriteVan.InitialValues.IniJalribex_InitialValues), BriteVanJalribexKeys))
            readers.Add(Tuple.Create(New Func(Of String, Object)(AddressOf mdbFieldAdd.InitialValues.Ini_InitialValues), MdbFieldAddKeys))
            readers.Add(Tuple.Create(New Func(Of String, Object)(AddressOf mdbFieldAdd.InitialValues.IniJalribex_InitialValues), MdbFieldAddJalribexKeys))
            Dim names As Func(Of String(), IEnumerable(Of String)) = Function(keys) keys.Select(Function(k) k.Substring(0, k.IndexOf("="c)))
            ' Writes each key of both BriteVan.ini lists once, with value 値KEY, so a reader that
            ' returns a default instead of the file value fails.
            IO.File.WriteAllLines("C:\BriteVan\BriteVan.ini", {"[Startup]"}.Concat(names(BriteVanKeys).Concat(names(MdbFieldAddKeys)).Distinct().Select(Function(k) k & "=値" & k)))
            ' Keys are written in lower case with spaces around =, under a lower-case section, so
            ' the readers must match names regardless of case and trim the value.
            IO.File.WriteAllLines("C:\JALRIBEX2004\jalribex2004.ini", {"[startup]", "RChiku=False"}.Concat(names(BriteVanJalribexKeys).Concat(names(MdbFieldAddJalribexKeys)).Distinct().Select(Function(k) k.ToLower() & " = 値" & k)))
            For Each reader In readers
                Assert.All(names(reader.Item2), Sub(k) Assert.Equal("値" & k, reader.Item1(k)))
            Next
            ' RChiku comes back as the Boolean False, not as the text of the file.
            Assert.Equal(False, BriteVan.InitialValues.IniJalribex_InitialValues("RChiku"))

            IO.File.Delete("C:\BriteVan\BriteVan.ini")
            IO.File.Delete("C:\JALRIBEX2004\jalribex2004.ini")
            For Each reader In readers
                ' With both files gone, every key gives the default after its = sign, and the
                ' empty defaults give empty strings.
                Assert.All(reader.Item2, Sub(k) Assert.Equal(k.Substring(k.IndexOf("="c) + 1), reader.Item1(k.Substring(0, k.IndexOf("="c)))))
            Next
            ' Without a file, RChiku defaults to True, and the two otoba keys below have defaults
            ' of their own outside the lists.
            Assert.Equal(True, BriteVan.InitialValues.IniJalribex_InitialValues("RChiku"))
            Assert.Equal("C:\Program Files\otoba3\otoba.mdb", BriteVan.InitialValues.IniJalribex_InitialValues("otobaFileName"))
            Assert.Equal("C:\Program Files\otoba3\otoba3.exe", mdbFieldAdd.InitialValues.IniJalribex_InitialValues("otobaReName"))
            ' An unknown key gives Nothing, not an empty string.
            Assert.Null(BriteVan.InitialValues.Ini_InitialValues("NoSuchKey"))
            Assert.Null(mdbFieldAdd.InitialValues.IniJalribex_InitialValues("NoSuchKey"))
        End Using
    End Sub
End Class
