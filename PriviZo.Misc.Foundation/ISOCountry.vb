''' <summary>
''' Exposes one shared DataTable of country codes with columns Alpha2, Alpha3, Numeric and Name,
''' built on first use. The private constructor means the class is used only through that shared
''' property.
''' </summary>
Public NotInheritable Class ISOCountry

    Private Sub New()
    End Sub

    Private Shared m_ISOTable As DataTable
    Public Shared ReadOnly Property ISOTable() As DataTable
        Get
            ' Built once from the ISOCountry resource: a line a country, its fields split by tabs.
            If m_ISOTable Is Nothing Then
                Dim table As New DataTable("ISOCountry")
                table.Columns.Add("Alpha2")
                table.Columns.Add("Alpha3")
                table.Columns.Add("Numeric")
                table.Columns.Add("Name")
                ' Splitting on CR and LF separately, with empty entries removed, handles both CRLF
                ' and LF line endings without producing blank rows.
                For Each line As String In My.Resources.ISOCountry.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    ' Fields fill the columns in order; fewer than four leaves the rest null, and
                    ' more than four makes Rows.Add throw.
                    table.Rows.Add(line.Split(ControlChars.Tab))
                Next
                m_ISOTable = table
            End If
            Return m_ISOTable
        End Get
    End Property

End Class
