' Loads one item record from SQL Server, lets the user edit its names and prices, saves them, and
' can then step on to the next item still needing a print name. On Load, dbConnection reads
' connection details and the item id from a file beside the executable, opens the shared
' connection conmaster and fills the text boxes through ReturnDT. Save runs a parameterized update
' keyed on the item id text box and, if the user continues, loads the next pending item into the
' same boxes. Focus handlers switch the input language between English and Tamil layouts.
Imports System.Data.SqlClient
Public Class frmitemUpdate
    Public start_Process As Boolean = False
    Public NetSave As Boolean
    Public comDA As New SqlDataAdapter
    Public comDT As New DataTable
    Public strsql As String = Nothing
    Public sql As String = Nothing
    Public strCompid As String
    Public StrCompName As String
    Public dbServer As String
    Public dbpath As String
    Public dbpwd As String
    Public dbuserid As String
    Public dbLoginType As String
    Public dbInd As String
    Public A_MasterName As String
    Public A_tranName As String
    Public A_Userid As Integer
    Public A_UserAdd As Boolean
    Public A_UserEdit As Boolean
    Public A_UserDelete As Boolean
    Public A_UserView As Boolean
    Public A_UserPrint As Boolean
    Public A_Yearid As Integer
    Public AccTable As String
    Public Denomination As String
    Public a_YearName As String
    Public ActiveStartdate As Date
    Public ActiveEndDate As Date
    Public roundOff As Double
    Public _ProcessStatus As Boolean
    Public conmaster As New SqlConnection
    Public cmd As New SqlCommand
    Public strcn As String
    Public PledgeRecpEntry As String
    Public AccOpenTable As String
    Public itemid As String
    Public Sub dbConnection()
        ' The file is read line by line: company id (also used as the database name), server,
        ' password, user id, then item id. ReadLine returns Nothing past the end, so a shorter
        ' file leaves the later fields Nothing.
        Dim sr As New IO.FileStream(Application.StartupPath & "\itemAccess.nmi", IO.FileMode.Open)
        Dim srd As New IO.StreamReader(sr)
        srd.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        strCompid = srd.ReadLine
        dbServer = srd.ReadLine
        dbpwd = srd.ReadLine
        dbuserid = srd.ReadLine
        dbLoginType = "S"
        itemid = srd.ReadLine
        srd.Close()
        txtItemid.Text = itemid
        A_MasterName = strCompid

        If dbLoginType = "S" Then
            ' SQL login string whose Initial Catalog is the company id from the file's first line.
            strcn = String.Format("Persist Security Info = False;Data Source ={0};Initial Catalog ={1};user id ={2};password={3};", dbServer, A_MasterName, dbuserid, dbpwd)


        Else
            strcn = String.Format("Integrated Security=SSPI;Persist Security Info=False;Data Source ={0};Initial Catalog =master", dbServer)
        End If

        conmaster = New SqlConnection(strcn)
        ' Opened here for the lookup below; ReturnDT and the save handler reopen it whenever it
        ' has been closed.
        conmaster.Open()
        txtItemid.Enabled = False
        ' Single quotes are doubled so the item id stays one literal, e.g. O'K becomes 'O''K'.
        sql = "Select * from itemmast where itemid ='" & Replace(itemid, "'", "''") & "'"
        comDT = ReturnDT(sql)
        ' With no matching row, or when the lookup fails, the whole application ends here.
        If comDT IsNot Nothing AndAlso comDT.Rows.Count > 0 Then
            ' Only the first row is read, so the item id is expected to match a single row.
            txtItemName.Text = comDT.Rows(0)("ItemName").ToString
            txtPrintName.Text = comDT.Rows(0)("PrintName").ToString

            txtSelrate.Text = comDT.Rows(0)("Selrate").ToString
            txtMRP.Text = comDT.Rows(0)("MRP").ToString
        Else
            End
        End If
    End Sub


    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        End

    End Sub

    ''' <summary>
    ''' Enter acts like Tab to move to the next control; the form sees keys typed into its text
    ''' boxes only when its KeyPreview is on.
    ''' </summary>
    Private Sub frmitemUpdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{Tab}")

        End If
    End Sub

    Private Sub frmitemUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dbConnection()

    End Sub

    ''' <summary>
    ''' Opens the shared connection if needed and enlists the command in Tran only when Tranact is
    ''' True, otherwise Tran is ignored. Any error is shown in a message box and Nothing is
    ''' returned, so callers must test for Nothing. Each call replaces comDA.
    ''' </summary>
    Public Function ReturnDT(ByVal strsql As String, Optional ByVal Tran As SqlTransaction = Nothing, Optional ByVal Tranact As Boolean = False) As DataTable
        Try

            If conmaster.State <> ConnectionState.Open Then conmaster.Open()
            Dim Dt As New DataTable
            Dim Scom As SqlCommand
            If Tranact Then
                Scom = New SqlCommand(strsql, conmaster, Tran)

            Else
                Scom = New SqlCommand(strsql, conmaster)

            End If
            comDA = New SqlDataAdapter(Scom)
            comDA.Fill(Dt)
            Return Dt
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Values go in as parameters taken straight from the text boxes, so AddWithValue sends selrate
    ''' and mrp as strings and SQL Server converts them. A value it cannot convert makes
    ''' ExecuteNonQuery throw, and nothing here catches it.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        sql = "update Itemmast set printName = @printName"
        sql = sql & ",itemname = @itemname"
        sql = sql & ",selrate = @selrate"
        sql = sql & ",mrp = @mrp"
        sql = sql & " where itemid = @itemid"
        If conmaster.State <> ConnectionState.Open Then conmaster.Open()
        Dim cmd1 As New SqlCommand(sql, conmaster)
        cmd1.Parameters.AddWithValue("@printName", txtPrintName.Text)
        cmd1.Parameters.AddWithValue("@itemname", txtItemName.Text)
        cmd1.Parameters.AddWithValue("@selrate", txtSelrate.Text)
        cmd1.Parameters.AddWithValue("@mrp", txtMRP.Text)
        cmd1.Parameters.AddWithValue("@itemid", txtItemid.Text)
        cmd1.ExecuteNonQuery()
        ' Closed after the update; ReturnDT reopens it for the next lookup.
        conmaster.Close()
        If MsgBox("Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Picks the lowest itemid whose print name is empty or still equals its item name. An
            ' item saved with a distinct print name no longer matches, so repeated saves walk
            ' through the remaining items until none are left.
            sql = "Select top 1 * from itemmast where printname = itemname or printname = '' order by itemid "

            comDT = ReturnDT(sql)
            If comDT IsNot Nothing AndAlso comDT.Rows.Count > 0 Then
                txtItemName.Text = comDT.Rows(0)("ItemName").ToString
                txtPrintName.Text = comDT.Rows(0)("PrintName").ToString

                txtSelrate.Text = comDT.Rows(0)("Selrate").ToString
                txtMRP.Text = comDT.Rows(0)("MRP").ToString
                ' The item id box now holds the new item, so the next save updates that row.
                txtItemid.Text = comDT.Rows(0)("Itemid").ToString
                txtPrintName.Focus()

            Else
                Me.Close()

            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the installed input language whose culture display name, uppercased, starts with ENG
    ''' or TAMI. Each match is applied in turn, so the last match wins. Errors are swallowed and
    ''' leave the current language unchanged.
    ''' </summary>
    Public Sub Changekeyboard(Optional ByVal tamil As Boolean = False)
        Try
            Dim KeyboardIndicator As String
            If tamil = False Then
                KeyboardIndicator = "ENG"
            Else
                KeyboardIndicator = "TAMI"

            End If
            For Each lg As InputLanguage In InputLanguage.InstalledInputLanguages
                If lg.Culture.DisplayName.ToUpper().StartsWith(KeyboardIndicator) Then
                    ' This sets input for current thread
                    InputLanguage.CurrentInputLanguage = lg
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The print name is typed with a Tamil layout, while the item name and selling rate use
    ''' English.
    ''' </summary>
    Private Sub txtPrintName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrintName.GotFocus
        Changekeyboard(True)
    End Sub

    Private Sub txtItemName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemName.GotFocus
        Changekeyboard()
    End Sub

    Private Sub txtSelrate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSelrate.GotFocus
        Changekeyboard(False)
    End Sub

    Private Sub txtPrintName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrintName.TextChanged

    End Sub
End Class
