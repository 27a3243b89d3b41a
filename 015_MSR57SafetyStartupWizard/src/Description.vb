' Declares a public class that has no members or behavior.
Imports System.Reflection.Assembly


Public Class Description


End Class
