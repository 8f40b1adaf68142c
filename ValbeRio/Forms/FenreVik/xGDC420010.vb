Imports LORVAVEX.PROCNASA.Classes

Namespace Forms.FenreVik
    ''' <summary>
    ''' Users of group IdGrupo: lists them and adds one (login, name, password, post) to that group through the
    ''' framework's users. An empty login or a login that exists is refused with a message.
    ''' </summary>
    Public Class xGDC420010
        Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

        ''' <summary>
        ''' The group whose users are listed and given to new users as GroupId. Load reads it, so it
        ''' needs its value before the form is shown.
        ''' </summary>
        Public IdGrupo As Integer

        Friend WithEvents UsuariosGridControl As New DevExpress.XtraGrid.GridControl With {.Dock = DockStyle.Fill, .Name = "UsuariosGridControl"}
        Friend WithEvents UsuariosGridView As New DevExpress.XtraGrid.Views.Grid.GridView With {.Name = "UsuariosGridView"}
        Friend WithEvents LoginTextEdit As New DevExpress.XtraEditors.TextEdit With {.Name = "LoginTextEdit"}
        Friend WithEvents NombreTextEdit As New DevExpress.XtraEditors.TextEdit With {.Name = "NombreTextEdit"}
        Friend WithEvents PasswordTextEdit As New DevExpress.XtraEditors.TextEdit With {.Name = "PasswordTextEdit", .UseSystemPasswordChar = True}
        Friend WithEvents PuestoNumericUpDown As New NumericUpDown With {.Name = "PuestoNumericUpDown", .Minimum = 1, .Maximum = 9, .Value = 1}
        Friend WithEvents AgregarSimpleButton As New DevExpress.XtraEditors.SimpleButton With {.Name = "AgregarSimpleButton", .Text = "Agregar"}

        ''' <summary>
        ''' The whole layout is built here in code. The labels and editors are added to a table, and
        ''' the grid fills the rest of ClientPanel.
        ''' </summary>
        Public Sub New()
            Name = "xGDC420010"
            Text = "Agregar usuarios"
            ClientSize = New Size(640, 420)
            StartPosition = FormStartPosition.CenterScreen
            RibbonControl.Visible = False
            ' The grid and its view are linked in both directions. The view is also registered in
            ' ViewCollection so the grid can use it as MainView.
            UsuariosGridControl.MainView = UsuariosGridView
            UsuariosGridControl.ViewCollection.Add(UsuariosGridView)
            UsuariosGridView.GridControl = UsuariosGridControl
            ' The grid is read-only, so users are added only through the fields and the Agregar
            ' button.
            UsuariosGridView.OptionsBehavior.ReadOnly = True
            UsuariosGridView.OptionsView.ColumnAutoWidth = True
            ' Controls added without a cell fill the table row by row. With five columns, the five
            ' captions take the first row and the five editors the second, each under its own
            ' caption.
            Dim datos As New TableLayoutPanel With {.Dock = DockStyle.Top, .Height = 64, .ColumnCount = 5, .RowCount = 2}
            ' The empty fifth caption keeps the Agregar button in the fifth column, under a blank
            ' label.
            For Each caption As String In {"Usuario", "Nombre", "Contraseña", "Puesto", ""}
                datos.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
            Next
            For Each c As Control In New Control() {LoginTextEdit, NombreTextEdit, PasswordTextEdit, PuestoNumericUpDown, AgregarSimpleButton}
                c.Width = 120
                datos.Controls.Add(c)
            Next
            ' Docking works from the last added control first. The table (Dock Top) is added after
            ' the grid (Dock Fill), so it takes the top strip and the grid fills what is left.
            ClientPanel.Controls.Add(UsuariosGridControl)
            ClientPanel.Controls.Add(datos)
        End Sub

        Private Sub xGDC420010_Load(sender As Object, e As EventArgs) Handles Me.Load
            UsuariosGridControl.DataSource = CLS_USUARIO.GetUsuariosByGrupo_(IdGrupo)
        End Sub

        Private Sub AgregarSimpleButton_Click(sender As Object, e As EventArgs) Handles AgregarSimpleButton.Click
            ' The post shown in the field, kept within the field's range; Mono's Value may miss a post typed after an earlier read.
            Dim puesto As Decimal
            ' For example, a typed "12" becomes 9 and a typed "0" becomes 1. Text that is not a
            ' number leaves Value as it is.
            If Decimal.TryParse(PuestoNumericUpDown.Text, puesto) Then PuestoNumericUpDown.Value = Math.Min(Math.Max(puesto, PuestoNumericUpDown.Minimum), PuestoNumericUpDown.Maximum)
            Dim msg As String = AgregaUsuario(LoginTextEdit.Text, NombreTextEdit.Text, PasswordTextEdit.Text, CInt(PuestoNumericUpDown.Value))
            ' A non-empty message means the user was refused. The fields keep their text so it can
            ' be corrected.
            If msg <> "" Then
                MessageBox.Show(msg, "Usuarios", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The grid is reloaded so the new user shows up. Login, name and password are then
            ' cleared, but the post is kept for the next user.
            UsuariosGridControl.DataSource = CLS_USUARIO.GetUsuariosByGrupo_(IdGrupo)
            LoginTextEdit.Text = "" : NombreTextEdit.Text = "" : PasswordTextEdit.Text = ""
            MessageBox.Show("Usuario agregado.", "Usuarios", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ''' <summary>Adds the user to group IdGrupo; returns the refusal text, "" when added.</summary>
        Public Function AgregaUsuario(ByVal login As String, ByVal nombre As String, ByVal password As String, ByVal puesto As Integer) As String
            ' Blank or whitespace-only logins are refused before any insert is tried.
            If String.IsNullOrWhiteSpace(login) Then Return "Capture el usuario."
            ' Only the login is trimmed. The name and password are stored exactly as typed.
            Dim usuario As New CLS_USUARIO With {.Login = login.Trim(), .Nombre = nombre, .Password = password, .GroupId = IdGrupo, .Puesto = puesto}
            ' A False from InsertUsuario_ is reported as an existing login. The message uses the
            ' trimmed login, so " ana " gives "El usuario ana ya existe."
            If Not CLS_USUARIO.InsertUsuario_(usuario) Then Return String.Format("El usuario {0} ya existe.", usuario.Login)
            Return ""
        End Function
    End Class
End Namespace
