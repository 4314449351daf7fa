Namespace sys_InheritsForm
    Public Class CStatus_Form
        ''' <summary>State of a voucher form: adding a new voucher, editing, viewing, or just saved.</summary>
        Public Enum Status_Form
            Add
            Edit
            View
            Save
        End Enum
    End Class
End Namespace
