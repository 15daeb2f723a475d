Imports System.Data.SQLite
Imports System.Xml.Serialization
Imports Talbenor.SIS.GisLink.Library
Imports Talbenor.Windows.Controls

Partial Public Class frmSettings
    Inherits Form


#Region "Controls"

#End Region


End Class
