Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Test()
    End Sub

    Private Sub Test()

        Dim lFilename As String
        Dim loWriter As System.IO.StreamWriter
        Dim loReader As System.IO.StreamReader
        Dim lPath = System.Windows.Forms.Application.StartupPath

        ' The manifest resource name must be exactly ProductName plus ".help.html"; if no resource
        ' matches, the stream is Nothing and the StreamReader constructor throws.
        lFilename = System.Windows.Forms.Application.ProductName + ".help.html"

        'Reading the embedded file object
        loReader = New System.IO.StreamReader(Me.GetType().Assembly.GetManifestResourceStream(lFilename))

        'Lets write it some place while using the original file name
        loWriter = New System.IO.StreamWriter(System.IO.File.Open(System.IO.Path.Combine(lPath, "help.html"), IO.FileMode.Create))

        'Write the file to disk
        loWriter.Write(loReader.ReadToEnd())
        loReader.Close()

        ' Closing flushes the text to disk before the browser is started on the file.
        loWriter.Close()

        'Viola! We have a file, now we can launch it.
        System.Diagnostics.Process.Start("IEXPLORE.EXE", """" & System.IO.Path.Combine(lPath, "help.html") & """")
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1())
    End Sub
End Class
