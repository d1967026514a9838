' The schema and schematron checks of a written book before it is signed: their errors stay in
' SchemaError and SchematronError, which the workflow panel and the book screen show in
' frmSchematronResult when the step fails with KebirTasdikAsamasi.
Partial Public MustInherit Class Defter

    Protected Sub CheckSchemaAndSchematron(ByVal file As String)
        SchemaError = Link.Genel.Schematron.Control.SchemaControl(file)
        SchematronError = Link.Genel.Schematron.Control.SchematronControl(file)
        If SchemaError <> "" OrElse SchematronError <> "" Then
            LogDocument(Document_Info.DocumentId.ToString, BookType, DefterSteps.SignBook, MessageType.Err, DefterException.ErrorType.KebirTasdikAsamasi, SchemaError & vbNewLine & SchematronError)
            Throw New DefterException(DefterException.ErrorType.KebirTasdikAsamasi, IO.Path.GetFileName(file) & " defteri şema - şematron kontrolünden geçemedi, imzalanamıyor!")
        End If
    End Sub

End Class
