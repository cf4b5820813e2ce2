Public NotInheritable Class ISOCountry

    ''' <summary>
    ''' The private constructor blocks instances; only the shared members are used.
    ''' </summary>
    Private Sub New()
    End Sub

    Private Shared m_ISOTable As DataTable
    Public Shared ReadOnly Property ISOTable() As DataTable
        Get
        End Get
    End Property

End Class
