Partial Public Class lattice_panel_wireframe
End Class
