Namespace Assignment4
Public Class ProfileManager
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Binding and filling run only on the first request, so on postback the controls keep the
        ' user's edits for the click handler.
        Try

            'Checking if it is not a postback
            If Not Page.IsPostBack Then

                'Setting up all the dates
                bindDates()

                'Filling the fields
                fillFields()
            End If
        Catch ex As Exception

        End Try


    End Sub


    'A procedure to fill the fields
    Private Sub fillFields()

        Try

            'Getting the user id
            Dim usrID As Integer = (New aspnet_UsersManagement).SelectUserIDByUsername(User.Identity.Name)


            'Getting the current profile
            Dim objPM As New ProfilesManagement
            ' With no row for this user, the text fields stay empty and the lists keep their first
            ' items.
            Dim oleRead = objPM.SelectProfileByUserID(usrID)

            'Cheking if there is a record for the selected user
            If oleRead.HasRows Then

                'The reader will read the table
                oleRead.Read()

                'Filling the fields
                If Not IsDBNull(oleRead("ProfileName")) Then
                    txtName.Text = CStr(oleRead("ProfileName"))
                End If

                If Not IsDBNull(oleRead("ProfileSurname")) Then
                    txtSurname.Text = CStr(oleRead("ProfileSurname"))
                End If

                If Not IsDBNull(oleRead("ProfileHobbies")) Then
                    txtHobbies.Text = CStr(oleRead("ProfileHobbies"))
                End If

                Dim dobDate As New DateTime

                If Not IsDBNull(oleRead("ProfileDob")) Then
                    dobDate = CDate(oleRead("ProfileDob"))
                End If

                ' Each value must already be among the bound items or the assignment throws, so
                ' the lists are bound before this runs. With a null ProfileDob the date stays
                ' 1/1/0001, and year 1 is never in the list.
                DropDownDay.SelectedValue = CStr(dobDate.Day)
                DropDownMonth.SelectedValue = CStr(dobDate.Month)
                DropDownYear.SelectedValue = CStr(dobDate.Year)

            End If
            objPM.myConnection.Close()
        Catch ex As Exception

        End Try

    End Sub

    'Preparing the drop-boxes for the dates
    Private Sub bindDates()

        Try

            'Declare the array-lists
            Dim alDates As New ArrayList
            Dim alMonths As New ArrayList
            Dim alYears As New ArrayList

            'Getting the days
            For i As Integer = 1 To 31
                alDates.Add(Convert.ToString(i))
            Next

            'Getting the months
            For i As Integer = 1 To 12
                alMonths.Add(Convert.ToString(i))
            Next

            'Getting the years
            For i As Integer = 1940 To DateTime.Now.Year
                ' Years run from 1940 up to the current year on the server.
                alYears.Add(Convert.ToString(i))
            Next

            'Binding the data-sources
            DropDownDay.DataSource = alDates
            DropDownMonth.DataSource = alMonths
            DropDownYear.DataSource = alYears

            'Binding the data
            DropDownDay.DataBind()
            DropDownMonth.DataBind()
            DropDownYear.DataBind()
        Catch ex As Exception

        End Try


    End Sub

    'is the update button is clicked
    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click

        Try

            'Getting the date
            Dim dobDate As New DateTime(CInt(DropDownYear.SelectedValue), CInt(DropDownMonth.SelectedValue), CInt(DropDownDay.SelectedValue))

            'Avatar
            Dim avatarName As Guid = New Guid
            ' A new GUID names the saved file, so uploads never overwrite each other; the uploaded
            ' name only supplies the extension.
            avatarName = Guid.NewGuid

            Dim blOK As Boolean = False
            Dim strFileName As String = String.Empty

            'If there is a file
            If fileUpl.HasFile Then

                'Getting the file name
                Dim fname As String = Server.HtmlEncode(fileUpl.FileName)

                'Getting the extension
                Dim extension As String = System.IO.Path.GetExtension(fname).ToLowerInvariant()

                'Checking the extensions if exist
                If extension = ".jpg" Or extension = ".jpeg" Then
                    strFileName = avatarName.ToString + ".jpg"
                    blOK = True
                ElseIf extension = ".png" Then
                    strFileName = avatarName.ToString + ".png"
                    blOK = True
                End If

                'Uploading the avatar
                If blOK Then

                    'Mapping the path
                    Dim path As String = Request.MapPath("Pictures/Avatars") + "/" + strFileName

                    'Saving the file
                    fileUpl.SaveAs(path)

                    'Editing the profile
                    'Getting the user id
                    Dim usrID As Integer = (New aspnet_UsersManagement).SelectUserIDByUsername(User.Identity.Name)

                    'Editing the profile
                    Dim objPM As New ProfilesManagement
                    objPM.EditProfileByUserID(usrID, txtName.Text, txtSurname.Text, dobDate, "Pictures/Avatars" + "/" + strFileName, txtHobbies.Text)

                    'Inform the user that the update went OK.
                    lblMessage.Text = "Update done"
                Else
                    lblMessage.Text = "Only jpeg or png files are allowed"
                End If


            Else
                'There is no file
                Dim objPM As New ProfilesManagement
                Dim usrID As Integer = (New aspnet_UsersManagement).SelectUserIDByUsername(User.Identity.Name)
                objPM.EditProfileByUserIDWithoutImage(usrID, txtName.Text, txtSurname.Text, dobDate, txtHobbies.Text)
                lblMessage.Text = "Update is done"

            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try

    End Sub

End Class
End Namespace
