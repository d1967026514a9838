''' <summary>
''' Lets the user pick an application version in a combo box and reports whether the choice changed.
''' On load, ProductID, set by the caller or read from config, is turned into a dotted version and
''' shown in the combo. On OK, the selected value goes into ProductIDValue, and the dialog result is
''' OK only when the combo's text differs from that dotted version.
''' </summary>
Public Class frmUygulamaSurumu

    Private _ProductID As String = ""
    Public Property ProductID As String
        Get
            If String.IsNullOrEmpty(_ProductID) Then
                Dim kvElement As System.Configuration.KeyValueConfigurationElement
                ' ProductSeries is read from the executable's own config file only while no ID is set.
                ' A missing key leaves it empty, so the file is read again on the next access.
                Dim exeConfig As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
                kvElement = exeConfig.AppSettings.Settings("ProductSeries")
                If kvElement IsNot Nothing Then
                    _ProductID = kvElement.Value.ToString
                End If
            End If
            Return _ProductID
        End Get
        Set(ByVal value As String)
            _ProductID = value
        End Set
    End Property

    Private ReadOnly Property iProductID As Integer
        Get
            Dim intProductID As Integer = 0
            ' TryParse leaves 0 when ProductID is empty or not numeric, and 0 means no version.
            Int32.TryParse(ProductID, intProductID)
            Return intProductID
        End Get
    End Property

    Private _ProductID_Parsed As String = ""
    Private Property ProductID_Parsed As String
        Get
            ' The dotted form is built once and cached. The integer parse drops a leading zero, so
            ' "0512" becomes 512 and gives "5.12". Only the first three digits are used, so 51234
            ' also gives "5.12", and IDs below 100 leave the text empty.
            If String.IsNullOrEmpty(_ProductID_Parsed) AndAlso iProductID > 0 Then
                If iProductID.ToString.Length > 2 Then
                    _ProductID_Parsed = iProductID.ToString.Substring(0, 1) & "." & iProductID.ToString.Substring(1, 2)
                End If
            End If
            Return _ProductID_Parsed
        End Get
        Set(ByVal value As String)
            Dim myResult As String() = Nothing

            If Not String.IsNullOrEmpty(value) Then
                myResult = value.Split("."c)
            End If

            If Not IsNothing(myResult) AndAlso myResult.Length > 1 Then
                ' This reverses the getter: "5.12" becomes "0512", which parses back to 512. Parts
                ' after a second dot are ignored.
                ProductID = "0" & myResult(0) & myResult(1)
            Else
                ProductID = String.Empty
            End If

            _ProductID_Parsed = value
        End Set
    End Property

    Private _ProductID_Value As String = ""
    Public ReadOnly Property ProductIDValue As String
        Get
            Return _ProductID_Value
        End Get
    End Property

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click
        Dim blnOkay As Boolean = SaveUygulamaSurumu()
        If blnOkay Then
            ' Setting DialogResult on a modal form closes it, so an empty or unchanged choice
            ' closes with Cancel.
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub toolCancel_Click(sender As Object, e As EventArgs) Handles toolCancel.Click
        Me.Close()
    End Sub

    Private Sub frmUygulamaSurumu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadUygulamaSurumu()
    End Sub
    Private Sub LoadUygulamaSurumu()
        cboUygulamaSurumu.Text = ProductID_Parsed
    End Sub

    Private Function SaveUygulamaSurumu() As Boolean
        If IsNothing(cboUygulamaSurumu.Value) OrElse
           IsDBNull(cboUygulamaSurumu.Value) Then
            Return False
        Else
            If String.IsNullOrEmpty(cboUygulamaSurumu.Value.ToString) Then
                Return False
            End If
        End If
        ' The value is kept even when the method then returns False for an unchanged version.
        _ProductID_Value = cboUygulamaSurumu.Value.ToString

        If cboUygulamaSurumu.Text <> ProductID_Parsed Then
            Return True
        End If

        Return False
    End Function
End Class
