' Exposes the form's change flag as a read/write property over the madeChange field.
Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    Public Property wasChangeMade() As Boolean
        Get
            Return madeChange
        End Get
        Set(ByVal value As Boolean)
            madeChange = value
        End Set
    End Property
End Class
