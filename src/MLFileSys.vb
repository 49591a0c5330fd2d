' Declares MLFileSys as a public class with no members of its own.
Imports System.Xml.Serialization
Public Class MLFileSys


End Class
