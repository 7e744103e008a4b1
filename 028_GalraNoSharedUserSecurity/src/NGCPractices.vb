Option Strict On
Option Explicit On

''' <summary>
''' Keys use the default case-sensitive string comparer, and adding a duplicate key throws.
''' </summary>
Friend Class NGCPractices
    Inherits Generic.Dictionary(Of String, NGCPractice)

End Class
