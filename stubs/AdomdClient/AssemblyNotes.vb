' Stand-in for ADOMD.NET (Microsoft.AnalysisServices.AdomdClient) and, in process, for the Analysis Services
' server it talks to (see README.md): the served package does not run under Mono and no server can be had here.
