' Declares a form class with no members of its own.
Imports DbFileExplorer.My.Resources
Imports System.Drawing.Text

Public Class frmTextViewer


End Class
