''' <summary>
''' What a host program does with Component_Managment at start: the licence check (the activation
''' form when it fails), the user's login (arguments: user name and password), the branch sync,
''' then a search dialog over rows read through Conction_DB from the database that LocalSqlPath.xml
''' (in the current directory) names. Its user and units go into the database when the tables are
''' empty.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        If Not Cls_Active.App_Is_Activation("FinestPRO") Then
            Using f As New Actvations
                If f.ShowDialog() <> DialogResult.OK Then Return
            End Using
        End If

        Dim db As New Conction_DB
        Dim rows As DataTable
        Try
            If db.Get_Colum_Count("id", "Users") = 0 Then db.OprationDB("insert into Users(id,emp,username,pwd) values(1,1,'admin','admin')")
            If db.Get_Colum_Count("id", "units") = 0 Then db.OprationDB("insert into units(id,name) values(1,N'حبة'),(2,N'كرتون')")
            Dim emp As String = New Login_User().log(If(args.Length > 0, args(0), "admin"), If(args.Length > 1, args(1), "admin"))
            If emp = "" Then
                MessageBox.Show("اسم المستخدم أو كلمة المرور غير صحيحة")
                Return
            End If
            MainClass.EmpNo = CInt(emp)
            ' Branch sync, started as the host starts it (third argument: this branch's number): the
            ' master tables pushed once to the servers of Branches_Addresses/POS_Adress, then the
            ' invoice queue pushed on its own thread to the main server of Beakup_Connction.txt.
            MainClass.BranchNo = If(args.Length > 2, CInt(args(2)), 1)
            MainClass.Database = "[" & New SqlClient.SqlConnectionStringBuilder(db.Connction_String).InitialCatalog & "]"
            If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Beakup_Connction.txt")) Then
                Dim sync As New Cls_SyncData
                Cls_SyncData.Syn_Besac_Data()
                Dim t As New Threading.Thread(AddressOf Cls_SyncData.Syn_Inv) With {.IsBackground = True}
                t.Start()
            End If
            rows = db.Fill_DataTable_1("select id, name, (convert(nvarchar, id) + name) serch from units")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return
        End Try
        With New FrmSearch
            .bs = New BindingSource
            .bs.DataSource = rows
            .DGV_Serch.DataSource = .bs
            If .DGV_Serch.Rows.Count > 0 Then
                .Cell_Probrty(0, "رقم الوحدة", "id", "GWid")
                .Cell_Probrty(1, "اسم الوحدة", "name", "GWname")
                .Cell_Probrty(2, "serch", "serch", "GWserch", False)
            End If
            .search = "serch"
            .ShowDialog()
            Console.WriteLine("Search_Cood = " & .Search_Cood)
        End With
    End Sub
End Module
