''' <summary>
''' Builds an About dialog whose texts come from Form1 and the assembly info, and whose three link
''' labels open web addresses built from shifted strings. reloadTextsAboutBox runs on Load and can
''' be called again to refresh the texts. It decodes the base and suffix strings with abc, adds the
''' language part of the culture unless it is English, and stores each address as both link data and
''' tooltip. A close by the user only hides the form, so the same instance can be shown again.
''' </summary>
Friend Class AboutBox
    Friend uSv As String = "gsrnp7++@\ms:ihkKfebh#Wc`" 'Base of Download-/FAQs-Links
    Friend uDoTrue As String
    Friend uDoSuf As String = ".cml^qa*cogf"
    Friend uFqsSuf As String = ".d_qvja`d\Y`Zjk&_kcb"
    Private ToolTip1 As New ToolTip()

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim FontLabelKind As New Font("Segoe UI Semibold", 10) ' XsLarge Lines for HD 
        Dim FontLink As New Font("Segoe UI Semibold", 9) ' Large Lines for HD 
        LabelProductName.Font = FontLabelKind
        LabelCompanyName.Font = FontLink
        LabelCopyright.Font = FontLink
        LinkLabelHome.Font = FontLink
        LinkLabelFAQs.Font = FontLink
        LinkLabelDonate.Font = FontLink

        reloadTextsAboutBox()

    End Sub

    Friend Sub reloadTextsAboutBox()
        Dim mainFormCaption As String = Form1.mainFormCaption
        Me.Text = Form1.appAbout & mainFormCaption
        LabelProductName.Text = My.Application.Info.Title
        ' The version label joins the localized prefix with the file version from
        ' AssemblyFileVersionAttribute, not the assembly version.
        LabelVersion.Text = Form1.appVersion & " " & CType(Attribute.GetCustomAttribute(Me.GetType().Assembly, GetType(System.Reflection.AssemblyFileVersionAttribute)), System.Reflection.AssemblyFileVersionAttribute).Version
        ' Ampersands are doubled so the labels show them literally instead of treating them as
        ' mnemonic markers.
        LabelCompanyName.Text = My.Application.Info.Trademark.Replace("&", "&&")
        LabelCopyright.Text = My.Application.Info.Copyright.Replace("&", "&&")
        LabelDescription.Text = Form1.appDescription.Replace("&", "&&")
        LinkLabelFAQs.Text = Form1.labelFAQs
        LinkLabelDonate.Text = Form1.labelDonate

        Dim uhome As String = abc(uSv)


        Dim uFqs As String
        Dim uDo As String
        ' Only the language part of the culture name is used, so "de-AT" gives "de".
        Dim culture As String = Form1.appCultureName.Split("-"c)(0)


        Select Case culture

            Case "en"
                uDo = uhome & abc(uDoSuf)
                uFqs = uhome & abc(uFqsSuf)
            Case Else
                ' For other languages the home link itself becomes base plus "/de", for example,
                ' and both suffixes are appended to that localized base.
                uhome = uhome & "/" & culture
                uDo = uhome & abc(uDoSuf)
                uFqs = uhome & abc(uFqsSuf)

        End Select
        uDoTrue = uDo

        LinkLabelHome.Links(0).LinkData = uhome
        LinkLabelDonate.Links(0).LinkData = uDoTrue
        LinkLabelFAQs.Links(0).LinkData = uFqs

        ToolTip1.SetToolTip(LinkLabelHome, uhome)
        ToolTip1.SetToolTip(LinkLabelDonate, uDo)
        ToolTip1.SetToolTip(LinkLabelFAQs, uFqs)

    End Sub
    Private Sub AboutBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' "Ok"-X-Button to hide and not Cancel on formClosing
        If e.CloseReason = CloseReason.UserClosing Then
            ' Cancelling and hiding keeps the form instance alive, while closes for other reasons,
            ' such as application shutdown, go ahead.
            e.Cancel = True
            Me.Hide()
        End If

    End Sub
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Hide()
    End Sub


    Private Function abc(ByVal s As String) As String

        Dim tmp8() As Byte = _
          System.Text.Encoding.ASCII.GetBytes(s)
        Dim z As Int32
        Dim tmpOut(0 To UBound(tmp8)) As Byte
        For z = 0 To UBound(tmp8)
            ' Each byte is raised by half its index plus one, so pairs of bytes share a shift:
            ' "abcd" becomes "bcef".
            tmpOut(z) = tmp8(z) + (z \ 2 + 1)
        Next z

        Return System.Text.Encoding.ASCII.GetString(tmpOut)
    End Function

    Private Sub LinkLabel_Click(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelHome.LinkClicked,
     LinkLabelFAQs.LinkClicked, LinkLabelDonate.LinkClicked
        ' Home Download FAQs Donate
        Dim LinkName As String = e.Link.LinkData
        Try
            System.Diagnostics.Process.Start(LinkName)
        Catch x As System.Exception
        End Try
    End Sub

End Class
