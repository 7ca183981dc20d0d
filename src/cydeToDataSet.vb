''' <summary>
''' The typed dataset that GlobalModule creates for the branch parameters.
''' </summary>
Partial Public Class cydeToDataSet
    Inherits DataSet

    Partial Public Class GetBranchParametersDataTable
        Inherits DataTable
    End Class
End Class

Namespace cydeToDataSetTableAdapters

    Partial Public Class GetBranchParametersTableAdapter
        Inherits System.ComponentModel.Component
    End Class
End Namespace
