Partial Class createAccount

End Class
