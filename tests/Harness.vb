Imports System.Net
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's settings stored in the tests' own registry, rows in the SQL
''' Server stand-in's database file, the local SES store, and driving the forms as a user does.
''' </summary>
Module modHarness
    Public Const gintCompanyID As Integer = 170614

    ''' <summary>
    ''' Stores the settings through ClsGlobalSettings and loads them into the program's settings.
    ''' </summary>
    Sub StoreSettings(Optional pblnUseCloud As Boolean = False, Optional pintCompanyID As Integer = gintCompanyID)
        Dim objSettings As New ClsGlobalSettings
        objSettings.StrDBServerName = "localhost"
        objSettings.StrDatabaseName = "SupplyLogic"
        objSettings.IntCompanyID = pintCompanyID
        objSettings.IntTMInventoryPostSeconds = 1
        objSettings.BlnTrustedCnn = False
        objSettings.BlnUseCloud = pblnUseCloud
        objSettings.SaveGlobalRegistrySettings()
        gclsSLSettings.LoadGlobalRegistrySettings()
        Chilkat.Global.BlnUnlockedByTest = False
    End Sub

    ''' <summary>
    ''' Empties the stand-in's tables and puts in one company, EDI customers and invoiced orders.
    ''' </summary>
    Sub SeedDatabase()
        ExecuteSql("delete from company; delete from object; delete from state; delete from customer; delete from salesorder;
            delete from salesorderline; delete from item; delete from category; delete from class; delete from scancode;
            insert into company values (170614, 'Acme Supply', 'office@acme.example', '555-0100', 'TL-170614', 'AKIAACME', 'acme-secret');
            insert into state values (1, 'TX');
            insert into object values (101, 15, 0), (102, 15, 0), (103, 15, 0), (104, 15, 1), (105, 15, 0), (106, 15, 0), (107, 16, 0);
            insert into customer values (101, 5001, 'Zeta Mart', 'Zed', '9 Elm', null, 'Austin', 1, '78701', '555-0101', 'zeta@shop.example', 'R-1', 'T-1', 1, 1);
            insert into customer values (102, 5002, 'Alpha Foods', 'Al', '1 Main', 'Suite 2', 'Dallas', 1, '75001', '555-0102', 'alpha@shop.example', 'R-2', 'T-2', 1, 1);
            insert into customer values (103, 5003, 'Basic Co', 'B', '3 Oak', null, 'Waco', 1, '76701', '555-0103', 'basic@shop.example', 'R-3', 'T-3', 1, 0);
            insert into customer values (104, 5004, 'Gone Co', 'G', '4 Oak', null, 'Waco', 1, '76701', '555-0104', 'gone@shop.example', 'R-4', 'T-4', 1, 1);
            insert into customer values (105, 5005, 'Closed Co', 'C', '5 Oak', null, 'Waco', 1, '76701', '555-0105', 'closed@shop.example', 'R-5', 'T-5', 0, 1);
            insert into customer values (106, 5006, 'Mid Deli', null, null, null, null, null, null, null, null, null, null, 1, 1);
            insert into customer values (107, 5007, 'Other Class', 'O', '7 Oak', null, 'Waco', 1, '76701', '555-0107', 'other@shop.example', 'R-7', 'T-7', 1, 1);
            insert into category values (1, 'Dairy'), (2, 'Bakery');
            insert into class values (1, 'Milk'), (2, 'Bread');
            insert into item values (1, 'Whole Gallon', 1, 1, 'EA', 'CS', 'PL', 'TR'), (2, 'Rye Loaf, Sliced', 2, 2, 'EA', 'BX', 'PL', 'TR');
            insert into scancode values (1, 1, '000258109500'), (1, 3, '100258109500'), (2, 1, '000111');
            insert into salesorder values (9001, 102, 5, '2026-12-01 10:00:00', 11.48, null), (9002, 101, 6, '2026-12-02 10:00:00', 30, null),
                (9003, 101, 4, '2026-12-03 10:00:00', 1, null), (9004, 102, 6, '2026-11-01 10:00:00', 2, '2026-11-02 08:00:00'),
                (9005, 103, 5, '2026-12-01 11:00:00', 3, null), (9006, 104, 5, '2026-12-01 12:00:00', 4, null);
            insert into salesorderline values (1, 9001, 1, 0, 1, 1, 2, 7.98), (2, 9001, 2, 0, 1, 2, 1, 3.5), (3, 9001, 1, 0, 7, 1, 5, 5),
                (4, 9001, 2, 1, 1, 1, 6, 6), (5, 9002, 1, 0, 1, 3, 3, 30);")
    End Sub

    Sub ExecuteSql(pstrSql As String)
        Using objDb As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("SUPPLYLOGIC_DB"))
            objDb.Open()
            Using objCmd As New SqliteCommand(pstrSql, objDb)
                objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Opens the main window as the program's start does.
    ''' </summary>
    Function OpenMain() As FrmMain
        Dim objForm As New FrmMain
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    Function ListItems(pobjList As ListBox) As String()
        Return pobjList.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    Function Column(pdtTable As DataTable, pstrColumn As String) As String()
        Return pdtTable.Rows.Cast(Of DataRow).Select(Function(r) r(pstrColumn).ToString).ToArray
    End Function

    Function Column(pobjGrid As DataGridView, pstrColumn As String) As String()
        Return Column(CType(pobjGrid.DataSource, DataTable), pstrColumn)
    End Function

    ''' <summary>
    ''' Opens the main window's menu item, handing the modal form that it shows to pAction.
    ''' </summary>
    Sub OpenMenu(pobjItem As ToolStripMenuItem, pAction As Action(Of Form))
        OnNextModal(pAction)
        pobjItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Deletes a cloud table from the local DynamoDB, if it is there.
    ''' </summary>
    Sub DropTable(pstrTable As String)
        Try
            Dim objClient As New Amazon.DynamoDBv2.AmazonDynamoDBClient(Amazon.RegionEndpoint.USEast1)
            objClient.DeleteTable(pstrTable)
        Catch ex As Amazon.DynamoDBv2.Model.ResourceNotFoundException
        End Try
    End Sub

    Function SqlValue(pstrSql As String) As Object
        Using objDb As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("SUPPLYLOGIC_DB"))
            objDb.Open()
            Using objCmd As New SqliteCommand(pstrSql, objDb)
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs pAction on the next modal form (a dialog or a message box) once it has opened, then
    ''' closes it if pAction left it open. The form is handed over by a timer on this thread, which
    ''' ticks inside the modal loop.
    ''' </summary>
    Sub OnNextModal(pAction As Action(Of Form))
        Dim objTimer As New Timer With {.Interval = 200}
        AddHandler objTimer.Tick, Sub()
                                      Dim objForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                      If objForm Is Nothing Then Return
                                      objTimer.Stop()
                                      pAction(objForm)
                                      If objForm.Visible Then objForm.Close()
                                  End Sub
        objTimer.Start()
    End Sub

    ''' <summary>
    ''' Pumps the message loop until the condition holds or the seconds run out.
    ''' </summary>
    Function PumpUntil(pCondition As Func(Of Boolean), Optional pintSeconds As Integer = 20) As Boolean
        Dim dtEnd As DateTime = Now.AddSeconds(pintSeconds)
        While Now < dtEnd
            Application.DoEvents()
            If pCondition() Then Return True
            Threading.Thread.Sleep(50)
        End While
        Return pCondition()
    End Function

    ''' <summary>
    ''' The mails that the local SES has received, as JSON.
    ''' </summary>
    Function SesEmails() As Text.Json.JsonElement
        Using objClient As New WebClient
            Return Text.Json.JsonDocument.Parse(objClient.DownloadString(Environment.GetEnvironmentVariable("AWS_ENDPOINT_URL_SES") & "/store")).RootElement.GetProperty("emails")
        End Using
    End Function

    Sub ClearSes()
        Using objClient As New WebClient
            objClient.UploadString(Environment.GetEnvironmentVariable("AWS_ENDPOINT_URL_SES") & "/clear-store", "")
        End Using
    End Sub
End Module
