' Declares an empty MLClassInherit subclass and imports the EASendMail namespace.
Imports EASendMail

Public Class SendEmails_XT
    Inherits MLClassInherit
End Class
