Partial Class dsParameter
End Class
