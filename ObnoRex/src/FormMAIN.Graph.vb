' Adds the main form's trend-graph field, declared WithEvents so that Handles clauses in the form
' can bind to its events.
Imports MccDaq
Imports Mooseworks.Trend
Imports System.Threading
Imports System.IO.Ports
Imports MQTTnet
Imports MQTTnet.Client.Connecting
Imports MQTTnet.Client
Imports Newtonsoft.Json
Partial Public Class FormMAIN
    Inherits System.Windows.Forms.Form

    Public WithEvents graphMAIN As TrendGraph
End Class
