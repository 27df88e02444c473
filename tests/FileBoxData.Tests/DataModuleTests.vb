Imports System.IO
Imports DevExpress.Data.Filtering
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.Persistent.Base
Imports DevExpress.Persistent.BaseImpl
Imports DevExpress.Persistent.BaseImpl.PermissionPolicy
Imports DevExpress.Persistent.Validation
Imports PrisaTra.FileBox.Simple.Module

''' <summary>
''' Every test makes its own TestHost, and each host created without a path gets a new SQLite file,
''' so no test sees another's data.
''' </summary>
Public Class DataModuleTests
    ''' <summary>
    ''' Creates the category in the object space without committing; a Nothing parent makes it a
    ''' root.
    ''' </summary>
    Private Shared Function NewCategory(os As IObjectSpace, name As String, parent As iFileCategory) As iFileCategory
        Dim c = os.CreateObject(Of iFileCategory)()
        c.CategoryName = name
        c.CategoryParent = parent
        Return c
    End Function

    <Fact>
    Public Sub CategoriesFormATreeWithPathsChildrenAndALookupWithoutThemselves()
        Dim host As New TestHost()
        Using os = host.CreateObjectSpace()
            Dim finance = NewCategory(os, "Finance", Nothing)
            NewCategory(os, "Reports", finance)
            os.CommitChanges()
        End Using
        ' A second object space reads the committed rows back, so the paths and children come from
        ' the database rather than from the objects created earlier.
        Using os = host.CreateObjectSpace()
            Dim finance = os.FindObject(Of iFileCategory)(CriteriaOperator.Parse("CategoryName = 'Finance'"))
            Dim reports = os.FindObject(Of iFileCategory)(CriteriaOperator.Parse("CategoryName = 'Reports'"))
            ' NodePath joins the names from the root down, each after a slash: the root Finance
            ' gives "/Finance" and its child Reports gives "/Finance/Reports".
            Assert.Equal("/Finance", finance.NodePath)
            Assert.Equal("/Finance/Reports", reports.NodePath)
            Assert.Equal({reports}, finance.CategoryChildren.ToArray())
            Dim parentMember = os.TypesInfo.FindTypeInfo(GetType(iFileCategory)).FindMember("CategoryParent")
            ' The data source the lookup editor offers for Reports' parent holds Finance alone,
            ' leaving Reports itself out.
            Dim offered = LookupEditorHelper.GetDataSource(os, reports, parentMember).Cast(Of iFileCategory)().ToList()
            Assert.Equal({finance}, offered.ToArray())
        End Using
    End Sub

    Private Shared Sub SetMember(os As IObjectSpace, record As Object, name As String, value As Object)
        os.TypesInfo.FindTypeInfo(record.GetType()).FindMember(name).SetValue(record, value)
    End Sub

    ''' <summary>
    ''' Runs once for each of the six record kinds. Members are set by name through the types info
    ''' so that one body serves every kind.
    ''' </summary>
    <Theory>
    <InlineData(GetType(iExcelMaster))>
    <InlineData(GetType(iWordMaster))>
    <InlineData(GetType(iPdfMaster))>
    <InlineData(GetType(iPPTMaster))>
    <InlineData(GetType(iImageMaster))>
    <InlineData(GetType(iFileMaster))>
    Public Sub FileRecordsNeedCategoryAndAUniqueSubjectPerKind(kind As Type)
        Dim host As New TestHost()
        Using os = host.CreateObjectSpace()
            Dim category = NewCategory(os, "Finance", Nothing)
            Dim record = os.CreateObject(kind)
            SetMember(os, record, "Subject", "Budget")
            ' With Subject set, the only broken rule is the empty category, reported under the
            ' caption "文件分类".
            Dim e = Assert.Throws(Of ValidationException)(Sub() os.CommitChanges())
            Assert.Equal({"""文件分类"" must not be empty."}, e.BrokenRules.ToArray())
            SetMember(os, record, "Category", category)
            ' A single space counts as an empty subject.
            SetMember(os, record, "Subject", " ")
            e = Assert.Throws(Of ValidationException)(Sub() os.CommitChanges())
            Assert.Equal({"""文件主题"" must not be empty."}, e.BrokenRules.ToArray())
            SetMember(os, record, "Subject", "Budget")
            os.CommitChanges()

            ' The same category and subject in another kind commits, so uniqueness holds per kind.
            ' Word is used when the kind is Excel, so other is always a different kind.
            Dim other = os.CreateObject(If(kind Is GetType(iExcelMaster), GetType(iWordMaster), GetType(iExcelMaster)))
            SetMember(os, other, "Category", category)
            SetMember(os, other, "Subject", "Budget")
            os.CommitChanges()

            Dim second = os.CreateObject(kind)
            SetMember(os, second, "Category", category)
            SetMember(os, second, "Subject", "Budget")
            ' A second record of the same kind with the same subject breaks the unique rule;
            ' Contains is used because the message holds more text.
            e = Assert.Throws(Of ValidationException)(Sub() os.CommitChanges())
            Assert.Contains("""文件主题"" must be unique", e.Message)
        End Using
    End Sub

    <Fact>
    Public Sub ACategoryListsItsExcelWordAndPdfRecords()
        Dim host As New TestHost()
        Using os = host.CreateObjectSpace()
            Dim category = NewCategory(os, "Finance", Nothing)
            Dim excel = os.CreateObject(Of iExcelMaster)() : excel.Category = category : excel.Subject = "E"
            Dim word = os.CreateObject(Of iWordMaster)() : word.Category = category : word.Subject = "W"
            Dim pdf = os.CreateObject(Of iPdfMaster)() : pdf.Category = category : pdf.Subject = "P"
            os.CommitChanges()
            ' Each kind appears only in its own collection on the category.
            Assert.Equal({excel}, category.Excel文件.ToArray())
            Assert.Equal({word}, category.Word文件.ToArray())
            Assert.Equal({pdf}, category.PDF文件.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ContentIsStoredCompressedAndReadBackEqual()
        Dim host As New TestHost()
        ' 5000 identical bytes compress to far fewer, so the raw column cannot equal the input.
        Dim bytes = Enumerable.Repeat(CByte(65), 5000).ToArray()
        Using os = host.CreateObjectSpace()
            Dim category = NewCategory(os, "C", Nothing)
            Dim excel = os.CreateObject(Of iExcelMaster)() : excel.Category = category : excel.Subject = "E" : excel.ExcelContent = bytes
            Dim file = os.CreateObject(Of iFileMaster)() : file.Category = category : file.Subject = "F"
            ' The file's content is a separate IPersistentFileData object, empty until
            ' LoadFromStream fills it.
            file.Content = os.CreateObject(Of IPersistentFileData)()
            Assert.True(file.Content.IsEmpty)
            file.Content.LoadFromStream("a.txt", New MemoryStream(bytes))
            os.CommitChanges()
        End Using
        ' RawColumn reads the stored value straight from SQLite, bypassing the converter. Its
        ' differing from the input shows that both columns are kept compressed.
        Assert.NotEqual(bytes, host.RawColumn("ExcelFiles", "ExcelContent"))
        Assert.NotEqual(bytes, host.RawColumn("文档数据", "Content"))
        Using os = host.CreateObjectSpace()
            ' A fresh object space reads through the converter and gets the original 5000 bytes
            ' back.
            Assert.Equal(bytes, os.FindObject(Of iExcelMaster)(Nothing).ExcelContent)
            Dim data = os.FindObject(Of iFileMaster)(Nothing).Content
            ' LoadFromStream set the name and the size, 5000, from the stream.
            Assert.Equal(Tuple.Create("a.txt", 5000, False), Tuple.Create(data.FileName, data.Size, data.IsEmpty))
            Dim saved As New MemoryStream()
            data.SaveToStream(saved)
            Assert.Equal(bytes, saved.ToArray())
            data.Clear()
            Assert.True(data.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub TheUpdaterCreatesUsersAndRolesOnceAndTheTablesOfTheEntities()
        Dim host As New TestHost()
        ' The constructor already ran the updater; running it again must still leave exactly the
        ' two users and two roles checked below.
        host.CheckCompatibility()
        Using os = host.CreateObjectSpace()
            Dim users = os.GetObjects(Of PermissionPolicyUser)()
            Assert.Equal({"Admin", "User"}, users.Select(Function(u) u.UserName).OrderBy(Function(n) n).ToArray())
            ' Both users are created with an empty password.
            Assert.All(users, Sub(u) Assert.True(u.ComparePassword("")))
            Dim roles = os.GetObjects(Of PermissionPolicyRole)()
            Assert.Equal({"Administrators", "Default"}, roles.Select(Function(r) r.Name).OrderBy(Function(n) n).ToArray())
            Assert.True(roles.Single(Function(r) r.Name = "Administrators").IsAdministrative)
            Assert.Equal({"Default"}, users.Single(Function(u) u.UserName = "User").Roles.Select(Function(r) r.Name).ToArray())
            Assert.Equal({"Administrators"}, users.Single(Function(u) u.UserName = "Admin").Roles.Select(Function(r) r.Name).ToArray())

            Dim defaultRole = roles.Single(Function(r) r.Name = "Default")
            Dim userPermission = defaultRole.TypePermissions.Single(Function(p) p.TargetType Is GetType(PermissionPolicyUser))
            ' The Default role reaches only the current user's own object, and has member
            ' permissions only for the two password fields.
            Assert.Equal("[Oid] = CurrentUserId()", userPermission.ObjectPermissions.Single().Criteria)
            Assert.Equal({"ChangePasswordOnFirstLogon", "StoredPassword"}, userPermission.MemberPermissions.Select(Function(m) m.Members).OrderBy(Function(n) n).ToArray())
            Assert.Equal(SecurityPermissionState.Allow, defaultRole.TypePermissions.Single(Function(p) p.TargetType Is GetType(PermissionPolicyRole)).ReadState)
            Dim model = defaultRole.TypePermissions.Single(Function(p) p.TargetType Is GetType(ModelDifference))
            ' Model differences must be readable, writable and creatable by the Default role.
            Assert.Equal({SecurityPermissionState.Allow, SecurityPermissionState.Allow, SecurityPermissionState.Allow}, {model.ReadState, model.WriteState, model.CreateState})
            ' The role's one navigation permission is to the MyDetails item.
            Assert.Equal("Application/NavigationItems/Items/Default/Items/MyDetails", defaultRole.NavigationPermissions.Single().ItemPath)
        End Using
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & host.DatabaseFile)
            connection.Open()
            Dim tables As New List(Of String)
            Using reader = New Mono.Data.Sqlite.SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table'", connection).ExecuteReader()
                While reader.Read() : tables.Add(reader.GetString(0)) : End While
            End Using
            ' Subset passes when every listed table exists; other tables may be present too.
            Assert.Subset(New HashSet(Of String)(tables), New HashSet(Of String)({"文件分类", "ExcelFiles", "WordFiles", "PDFFiles", "PPTMastor", "ImageMastor", "FilesMastor", "文档数据"}))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingRecordsWithAnImageOrFileDataTakesTheFileDataAlong()
        Dim host As New TestHost()
        Using os = host.CreateObjectSpace()
            Dim category = NewCategory(os, "C", Nothing)
            Dim image = os.CreateObject(Of iImageMaster)() : image.Category = category : image.Subject = "I" : image.ImageContent = New System.Drawing.Bitmap(2, 2)
            Dim ppt = os.CreateObject(Of iPPTMaster)() : ppt.Category = category : ppt.Subject = "P"
            ppt.Content = os.CreateObject(Of IPersistentFileData)()
            ppt.Content.LoadFromStream("a.ppt", New MemoryStream({1, 2}))
            os.CommitChanges()
            os.Delete(image)
            os.Delete(ppt)
            os.CommitChanges()
        End Using
        Using os = host.CreateObjectSpace()
            Assert.Empty(os.GetObjects(Of iImageMaster)())
            ' No IPersistentFileData row remains, so the PPT record's content object was deleted
            ' along with the record.
            Assert.Empty(os.GetObjects(Of IPersistentFileData)())
        End Using
    End Sub

    <Fact>
    Public Sub CommittedDataSurvivesARestart()
        Dim first As New TestHost()
        Using os = first.CreateObjectSpace()
            NewCategory(os, "Kept", Nothing)
            os.CommitChanges()
        End Using
        ' A second host on the same file reruns the updater with UpdateDatabaseAlways, and the
        ' committed category must still be there.
        Dim second As New TestHost(first.DatabaseFile)
        Using os = second.CreateObjectSpace()
            Assert.Equal("/Kept", os.GetObjects(Of iFileCategory)().Single().NodePath)
        End Using
    End Sub
End Class
