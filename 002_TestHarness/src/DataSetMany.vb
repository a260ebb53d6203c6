Partial Class DataSetMany
End Class
