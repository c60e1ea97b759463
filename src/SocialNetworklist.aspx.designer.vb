Option Strict On
Option Explicit On


Partial Class SocialNetworklist

End Class
