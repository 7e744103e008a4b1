Imports System.IO

Public Class SpreadTests
    <Fact>
    Public Sub CellsHoldTheirValuesUntilCleared()
        Dim file As String = Path.GetTempFileName()
        Try
            Using spread As New MITAREXSpread()
                spread.Row = 0 : spread.Col = 0
                spread.GetSelectedCells(-2, -2)(0).Value = "Name"
                spread.Row = 1 : spread.Col = 1
                spread.GetSelectedCells(-2, -2)(0).Value = 42
                spread.SaveTabFile(file)
                Assert.Equal("Name" & vbTab & vbCrLf & vbTab & "42" & vbCrLf, System.IO.File.ReadAllText(file))

                spread.BlockMode = True
                spread.Row = 0 : spread.Col = 0 : spread.Row2 = 1 : spread.Col2 = 1
                Assert.Equal(4, spread.GetSelectedCells(-2, -2).Count)

                spread.ClearRange(0, 0, 0, 0, True)
                spread.SaveTabFile(file)
                Assert.Equal(vbTab & vbCrLf & vbTab & "42" & vbCrLf, System.IO.File.ReadAllText(file))
            End Using
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub
End Class
