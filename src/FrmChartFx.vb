' Ventana de los graficos: Graficos.vb rellena Chart1 y la muestra.
Public Class FrmChartFx

End Class
