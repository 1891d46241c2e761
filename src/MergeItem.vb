''' <summary>
''' Pairs a table name with the one or two patient id columns in it, filling in PATIENT_ID when none
''' is named.
''' </summary>
Public Class MergeItem
    Public Table As String
    ''' <summary>
    ''' Column names in argument order, stored exactly as passed.
    ''' </summary>
    Public Fields As New ArrayList

    ''' <summary>
    ''' The table-only form assumes the column is PATIENT_ID.
    ''' </summary>
    Public Sub New(ByVal tbl As String)
        Table = tbl
        Fields.Add("PATIENT_ID")
    End Sub
    Public Sub New(ByVal tbl As String, ByVal fld1 As String)
        Table = tbl
        Fields.Add(fld1)
    End Sub
    Public Sub New(ByVal tbl As String, ByVal fld1 As String, ByVal fld2 As String)
        Table = tbl
        Fields.Add(fld1)
        Fields.Add(fld2)
    End Sub
End Class
