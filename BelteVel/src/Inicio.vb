''' <summary>
''' Records the startup folder, loads settings, then, only when the administration type is 2 and the
''' login dialog returns OK, runs the main window.
''' </summary>
Module Inicio

    Sub Main()

        grl_DirectorioAplicacion = Application.StartupPath
        Cargar_Variables()

        If _dtoEmpresa.TipoAdministracíon = 2 Then
            Dim formLogin As ControlAcceso
            formLogin = New ControlAcceso

            If formLogin.ShowDialog() = DialogResult.OK Then
                Application.Run(New AdminEvretix())
            End If

        End If

    End Sub

End Module
