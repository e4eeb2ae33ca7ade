''' <summary>
''' Prints a block of plain text across as many pages as it needs, using a PrintDocument. Both Print
''' overloads copy Text into a working buffer and then start printing. The PrintPage handler draws
''' the buffer inside the page margins. It uses MeasureString with the same margin size and
''' typographic format to count how many characters fit, cuts those off the buffer, and asks for
''' another page while any text remains. The overload that takes an owner first falls back to the
''' owner's font when Font is unset. It prints only when the dialog returns OK, applying the chosen
''' printer settings. The parameterless overload needs Font set beforehand.
''' </summary>
Friend Class TextPrinter

    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument
    Private m_PrintText As String
    Private m_Font As System.Drawing.Font
    Private m_Text As String

    Friend Sub New()
        m_PrintDocument = New System.Drawing.Printing.PrintDocument
    End Sub

    Friend Sub Print()
        m_PrintText = Me.Text
        m_PrintDocument.Print()
    End Sub

    Friend Sub Print(ByVal Owner As System.Windows.Forms.Control)
        Dim dia As New System.Windows.Forms.PrintDialog
        Dim r As System.Windows.Forms.DialogResult

        If Me.Font Is Nothing Then
            Me.Font = Owner.Font
        End If
        m_PrintText = Me.Text
        r = dia.ShowDialog(Owner)
        If r = System.Windows.Forms.DialogResult.OK Then
            m_PrintDocument.PrinterSettings = dia.PrinterSettings
            m_PrintDocument.Print()
        End If
        dia.Dispose()

    End Sub

    Public Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_Font = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        Dim intCharLineEstimate As Integer = 0
        Dim intLinesFilledEstimate As Integer = 0

        e.Graphics.MeasureString(m_PrintText, Me.Font, e.MarginBounds.Size, System.Drawing.StringFormat.GenericTypographic, intCharLineEstimate, intLinesFilledEstimate)

        e.Graphics.DrawString(m_PrintText, Me.Font, System.Drawing.Brushes.Black, e.MarginBounds, System.Drawing.StringFormat.GenericTypographic)
        ' Remove the portion of the string that has been printed.
        m_PrintText = m_PrintText.Substring(intCharLineEstimate)

        ' Check to see if more pages are to be printed.
        e.HasMorePages = (m_PrintText.Length > 0)

    End Sub

End Class
