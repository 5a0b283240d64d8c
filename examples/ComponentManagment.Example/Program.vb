''' <summary>
''' What a host program does with Component_Managment at start: the licence check (the activation
''' form when it fails), then a search dialog over rows read through Conction_DB from the database
''' that LocalSqlPath.xml (in the current directory) names.
''' </summary>
Module Program
    Sub Main()
        Application.EnableVisualStyles()
        If Not Cls_Active.App_Is_Activation("FinestPRO") Then
            Using f As New Actvations
                If f.ShowDialog() <> DialogResult.OK Then Return
            End Using
        End If

        Dim db As New Conction_DB
        Dim rows As DataTable
        Try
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
