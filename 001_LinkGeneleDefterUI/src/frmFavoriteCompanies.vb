' Shows the master database's companies of type MHS as a checklist and stores the user's
' favourites in the SIN table under the FavoriteCompanies section. On load, each company row is
' first probed through its own database and then checked if a favourite entry for its database
' name exists. OK deletes the whole section and re-adds one entry per checked item. All queries
' share MasterDal_Helper, so each method sets the named parameters it needs right before running a
' query.
Imports Link.Genel.eDefter.UI
Imports Link.Common.Data.SQL
Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature

Namespace Global.Link.Genel.eDefter.UI
Public Class frmFavoriteCompanies

    Private Sub frmFavoriteCompanies_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor paint before the load, which may try to connect to each company
        ' database.
        Application.DoEvents()

        Me.SirketleriYukle()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click

        Try
            ClearFavorites()


            For Each item As Infragistics.Win.UltraWinListView.UltraListViewItem In Me.lvFavoriteCompanies.Items
                If item.CheckState = CheckState.Checked Then
                    AddToFavorites(item.Key.ToString)
                End If
            Next
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub SirketleriYukle()
        Dim query As String, dt As DataTable

        ' The blank CompanyName parameter leaves out companies with an empty name. Each item's key
        ' is the database name, and that key is what gets stored as a favourite.
        query = "SELECT C.CompanyName AS SIRKETADI,C.SQLDBName AS VTADI,P.SQLServerName AS SERVERNAME,RIGHT(C.SQLDBName,5) AS SIRKETKOD FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>@CompanyName AND Prod=@Prod ORDER BY C.CompanyName"

        MasterDal_Helper.Parameters("CompanyName") = ""
        MasterDal_Helper.Parameters("Prod") = "MHS"

        dt = MasterDal_Helper.ExecuteDataTable(query, "")

        For Each dr As DataRow In dt.Rows
            If Not ValidateSirket(dr) Then
                Continue For
            End If


            Dim luItem As New Infragistics.Win.UltraWinListView.UltraListViewItem(dr("SIRKETADI").ToString & " [" & dr("VTADI").ToString & "]", Nothing, Nothing)
            luItem.Key = dr("VTADI").ToString

            If IsFavorite(luItem.Key) Then
                luItem.CheckState = CheckState.Checked
            Else
                luItem.CheckState = CheckState.Unchecked
            End If

            Me.lvFavoriteCompanies.Items.Add(luItem)
        Next

        ' An empty image size leaves no image column space, since items are created without
        ' images.
        Me.lvFavoriteCompanies.ViewSettingsDetails.ImageSize = Size.Empty


    End Sub

    ''' <summary>
    ''' Returns False only when the company's database holds an entity identifier and
    ''' SmartCardManager returns Nothing for it. A missing row, read-only mode or any error,
    ''' including an unreachable server after the one-second timeout, keeps the company in the list.
    ''' </summary>
    Private Function ValidateSirket(dr As DataRow) As Boolean
        Try
            Dim sb As New System.Data.SqlClient.SqlConnectionStringBuilder

            sb.DataSource = dr("SERVERNAME").ToString
            sb.InitialCatalog = dr("VTADI").ToString
            sb.UserID = sb.InitialCatalog
            sb.Password = "PSW" & sb.InitialCatalog.Substring(3)
            sb.ConnectTimeout = 1

            Dim sDal As New Link.Common.Data.DAL(sb.ConnectionString, False)
            Dim sHelper As New DALHelper(sDal)

            Dim res = sHelper.ExecuteScalar("SELECT entityIdentifier FROM entityInformation")

            If res Is Nothing OrElse Link.Genel.eDefter.Utils.Defter.RunReadOnly Then
                Return True
            End If

            If SmartCardManager.getInstance(res.ToString) Is Nothing Then
                Return False
            End If

            Return True
        Catch doNothing As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Removes every favourite before the checked items are re-added; errors are rethrown so
    ''' toolOk_Click can report them and keep the dialog open.
    ''' </summary>
    Private Sub ClearFavorites()
        Try
            MasterDal_Helper.Parameters("SSection") = "FavoriteCompanies"
            MasterDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Skips database names already stored, so a name appears at most once, and each new entry gets
    ''' a fresh GUID as its SEntry.
    ''' </summary>
    Private Sub AddToFavorites(dbName As String)
        Dim query As String = "SELECT SEntry FROM SIN WHERE SSection=@SSection AND SValue=@SValue"
        Try

            ' check if we already have this one
            MasterDal_Helper.Parameters("SSection") = "FavoriteCompanies"
            MasterDal_Helper.Parameters("SValue") = dbName
            If MasterDal_Helper.ExecuteScalar(query) Is Nothing Then
                ' we do not have it, add 
                MasterDal_Helper.Parameters("SSection") = "FavoriteCompanies"
                MasterDal_Helper.Parameters("SEntry") = Guid.NewGuid.ToString
                MasterDal_Helper.Parameters("SValue") = dbName
                MasterDal_Helper.ExecuteNonQuery(Generics.GetInsertQueryForSIN)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Any query error is swallowed and treated as not a favourite, so loading never fails on this
    ''' check.
    ''' </summary>
    Private Function IsFavorite(dbName As String) As Boolean

        Try
            MasterDal_Helper.Parameters("SSection") = "FavoriteCompanies"
            MasterDal_Helper.Parameters("SValue") = dbName

            If Not MasterDal_Helper.ExecuteScalar("SELECT SEntry FROM SIN WHERE SSection=@SSection AND SValue=@SValue") Is Nothing Then
                Return True
            End If
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Abort, rather than Cancel, tells the caller the favourites were left unchanged.
    ''' </summary>
    Private Sub toolCancel_Click(sender As Object, e As EventArgs) Handles toolCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub
End Class
End Namespace
