''' <summary>
''' The DataSet that the designer places on Form1 as DataSet11. Its tables are added at run time,
''' one for each grid, so it declares none of its own.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class DataSet1
    Inherits System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "DataSet1"
    End Sub

End Class
