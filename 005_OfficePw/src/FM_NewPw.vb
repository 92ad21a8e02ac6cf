Partial Class FM_NewPw

End Class
