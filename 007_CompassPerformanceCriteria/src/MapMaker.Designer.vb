Partial Friend Class MapMaker
    Inherits System.Windows.Forms.Form

    Friend WithEvents MapControl1 As Dundas.Maps.WinControl.MapControl
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Field1 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field2 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field3 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim PathRule1 As Dundas.Maps.WinControl.PathRule = New Dundas.Maps.WinControl.PathRule
        Dim CustomColor1 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor2 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor3 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor4 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor5 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor6 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor7 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor8 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor9 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor10 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor11 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor12 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor13 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor14 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor15 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor16 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor17 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor18 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor19 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor20 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor21 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor22 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor23 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor24 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor25 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor26 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor27 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor28 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor29 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor30 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor31 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor32 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor33 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor34 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor35 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor36 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor37 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor38 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor39 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor40 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor41 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor42 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor43 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor44 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor45 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor46 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor47 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor48 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor49 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor50 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor51 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor52 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor53 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor54 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor55 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor56 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor57 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor58 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor59 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor60 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor61 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor62 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor63 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor64 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor65 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor66 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor67 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor68 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor69 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor70 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor71 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor72 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor73 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor74 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor75 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor76 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor77 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor78 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor79 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor80 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor81 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor82 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor83 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor84 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor85 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor86 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor87 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor88 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor89 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor90 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor91 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor92 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor93 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor94 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor95 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor96 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor97 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor98 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor99 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor100 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor101 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor102 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor103 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor104 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor105 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor106 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor107 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor108 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor109 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor110 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor111 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor112 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor113 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor114 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor115 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor116 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor117 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor118 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor119 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor120 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor121 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor122 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor123 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor124 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor125 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor126 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor127 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor128 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor129 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor130 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor131 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor132 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor133 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor134 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor135 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor136 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor137 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor138 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor139 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor140 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor141 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor142 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor143 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor144 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor145 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor146 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor147 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor148 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim Field4 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field5 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field6 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim ShapeRule1 As Dundas.Maps.WinControl.ShapeRule = New Dundas.Maps.WinControl.ShapeRule
        Dim CustomColor149 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor150 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor151 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor152 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor153 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor154 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor155 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor156 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor157 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor158 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor159 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor160 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor161 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor162 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor163 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor164 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor165 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor166 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor167 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor168 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor169 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor170 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor171 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor172 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor173 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor174 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor175 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor176 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor177 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor178 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor179 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor180 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor181 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor182 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor183 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor184 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor185 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor186 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor187 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor188 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor189 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor190 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor191 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor192 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor193 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor194 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor195 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor196 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor197 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor198 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim CustomColor199 As Dundas.Maps.WinControl.CustomColor = New Dundas.Maps.WinControl.CustomColor
        Dim Shape1 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MapMaker))
        Dim Shape2 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape3 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape4 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape5 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape6 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape7 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape8 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape9 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape10 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape11 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape12 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape13 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape14 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape15 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape16 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape17 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape18 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape19 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape20 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape21 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape22 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape23 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape24 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape25 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape26 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape27 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape28 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape29 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape30 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape31 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape32 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape33 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape34 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape35 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape36 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape37 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape38 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape39 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape40 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape41 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape42 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape43 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape44 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape45 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape46 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape47 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape48 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape49 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape50 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Shape51 As Dundas.Maps.WinControl.Shape = New Dundas.Maps.WinControl.Shape
        Dim Field7 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field8 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Dim Field9 As Dundas.Maps.WinControl.Field = New Dundas.Maps.WinControl.Field
        Me.MapControl1 = New Dundas.Maps.WinControl.MapControl()
        CType(Me.MapControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MapControl1
        '
        Me.MapControl1.BackColor = System.Drawing.Color.AliceBlue
        Me.MapControl1.BackGradientType = Dundas.Maps.WinControl.GradientType.VerticalCenter
        Me.MapControl1.BackSecondaryColor = System.Drawing.Color.CornflowerBlue
        Me.MapControl1.ColorSwatchPanel.Location.Y = 86.28472!
        Me.MapControl1.ColorSwatchPanel.Size.Height = 80.0!
        Me.MapControl1.ColorSwatchPanel.Size.Width = 180.0!
        Me.MapControl1.DistanceScalePanel.Location.X = 81.54507!
        Me.MapControl1.DistanceScalePanel.Location.Y = 90.625!
        Me.MapControl1.GridUnderContent = True
        Me.MapControl1.Location = New System.Drawing.Point(0, 0)
        Me.MapControl1.MapLimits.MaximumX = -66
        Me.MapControl1.MapLimits.MaximumY = 72
        Me.MapControl1.MapLimits.MinimumX = -180
        Me.MapControl1.MapLimits.MinimumY = 18
        Me.MapControl1.Meridians.ShowLabels = False
        Me.MapControl1.Name = "MapControl1"
        Me.MapControl1.NavigationPanel.DockedInsideViewport = False
        Me.MapControl1.NavigationPanel.Visible = True
        Me.MapControl1.Parallels.ShowLabels = False
        Field1.Name = "TYPE"
        Field1.Type = GetType(String)
        Field2.Name = "ADMN_CLA"
        Field2.Type = GetType(String)
        Field3.Name = "ROUTE"
        Field3.Type = GetType(String)
        Me.MapControl1.PathFields.Add(Field1)
        Me.MapControl1.PathFields.Add(Field2)
        Me.MapControl1.PathFields.Add(Field3)
        PathRule1.ColorCount = 1
        PathRule1.ColoringMode = Dundas.Maps.WinControl.ColoringMode.CustomColors
        CustomColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor2.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor3.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor4.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor5.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor6.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor7.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor8.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor9.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor10.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor11.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor12.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor13.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor14.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor15.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor16.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor17.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor18.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor19.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor20.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor21.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor22.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor23.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor24.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor25.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor26.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor27.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor28.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor29.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor30.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor31.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor32.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor33.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor34.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor35.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor36.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor37.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor38.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor39.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor40.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor41.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor42.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor43.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor44.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor45.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor46.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor47.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor48.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor49.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor50.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor51.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor52.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor53.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor54.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor55.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor56.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor57.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor58.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor59.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor60.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor61.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor62.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor63.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor64.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor65.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor66.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor67.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor68.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor69.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor70.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor71.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor72.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor73.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor74.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor75.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor76.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor77.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor78.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor79.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor80.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor81.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor82.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor83.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor84.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor85.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor86.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor87.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor88.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor89.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor90.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor91.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor92.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor93.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor94.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor95.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor96.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor97.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor98.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor99.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor100.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor101.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor102.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor103.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor104.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor105.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor106.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor107.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor108.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor109.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor110.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor111.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor112.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor113.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor114.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor115.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor116.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor117.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor118.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor119.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor120.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor121.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor122.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor123.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor124.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor125.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor126.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor127.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor128.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor129.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor130.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor131.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor132.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor133.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor134.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor135.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor136.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor137.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor138.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor139.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor140.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor141.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor142.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor143.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor144.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor145.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor146.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor147.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor148.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        PathRule1.CustomColors.Add(CustomColor1)
        PathRule1.CustomColors.Add(CustomColor2)
        PathRule1.CustomColors.Add(CustomColor3)
        PathRule1.CustomColors.Add(CustomColor4)
        PathRule1.CustomColors.Add(CustomColor5)
        PathRule1.CustomColors.Add(CustomColor6)
        PathRule1.CustomColors.Add(CustomColor7)
        PathRule1.CustomColors.Add(CustomColor8)
        PathRule1.CustomColors.Add(CustomColor9)
        PathRule1.CustomColors.Add(CustomColor10)
        PathRule1.CustomColors.Add(CustomColor11)
        PathRule1.CustomColors.Add(CustomColor12)
        PathRule1.CustomColors.Add(CustomColor13)
        PathRule1.CustomColors.Add(CustomColor14)
        PathRule1.CustomColors.Add(CustomColor15)
        PathRule1.CustomColors.Add(CustomColor16)
        PathRule1.CustomColors.Add(CustomColor17)
        PathRule1.CustomColors.Add(CustomColor18)
        PathRule1.CustomColors.Add(CustomColor19)
        PathRule1.CustomColors.Add(CustomColor20)
        PathRule1.CustomColors.Add(CustomColor21)
        PathRule1.CustomColors.Add(CustomColor22)
        PathRule1.CustomColors.Add(CustomColor23)
        PathRule1.CustomColors.Add(CustomColor24)
        PathRule1.CustomColors.Add(CustomColor25)
        PathRule1.CustomColors.Add(CustomColor26)
        PathRule1.CustomColors.Add(CustomColor27)
        PathRule1.CustomColors.Add(CustomColor28)
        PathRule1.CustomColors.Add(CustomColor29)
        PathRule1.CustomColors.Add(CustomColor30)
        PathRule1.CustomColors.Add(CustomColor31)
        PathRule1.CustomColors.Add(CustomColor32)
        PathRule1.CustomColors.Add(CustomColor33)
        PathRule1.CustomColors.Add(CustomColor34)
        PathRule1.CustomColors.Add(CustomColor35)
        PathRule1.CustomColors.Add(CustomColor36)
        PathRule1.CustomColors.Add(CustomColor37)
        PathRule1.CustomColors.Add(CustomColor38)
        PathRule1.CustomColors.Add(CustomColor39)
        PathRule1.CustomColors.Add(CustomColor40)
        PathRule1.CustomColors.Add(CustomColor41)
        PathRule1.CustomColors.Add(CustomColor42)
        PathRule1.CustomColors.Add(CustomColor43)
        PathRule1.CustomColors.Add(CustomColor44)
        PathRule1.CustomColors.Add(CustomColor45)
        PathRule1.CustomColors.Add(CustomColor46)
        PathRule1.CustomColors.Add(CustomColor47)
        PathRule1.CustomColors.Add(CustomColor48)
        PathRule1.CustomColors.Add(CustomColor49)
        PathRule1.CustomColors.Add(CustomColor50)
        PathRule1.CustomColors.Add(CustomColor51)
        PathRule1.CustomColors.Add(CustomColor52)
        PathRule1.CustomColors.Add(CustomColor53)
        PathRule1.CustomColors.Add(CustomColor54)
        PathRule1.CustomColors.Add(CustomColor55)
        PathRule1.CustomColors.Add(CustomColor56)
        PathRule1.CustomColors.Add(CustomColor57)
        PathRule1.CustomColors.Add(CustomColor58)
        PathRule1.CustomColors.Add(CustomColor59)
        PathRule1.CustomColors.Add(CustomColor60)
        PathRule1.CustomColors.Add(CustomColor61)
        PathRule1.CustomColors.Add(CustomColor62)
        PathRule1.CustomColors.Add(CustomColor63)
        PathRule1.CustomColors.Add(CustomColor64)
        PathRule1.CustomColors.Add(CustomColor65)
        PathRule1.CustomColors.Add(CustomColor66)
        PathRule1.CustomColors.Add(CustomColor67)
        PathRule1.CustomColors.Add(CustomColor68)
        PathRule1.CustomColors.Add(CustomColor69)
        PathRule1.CustomColors.Add(CustomColor70)
        PathRule1.CustomColors.Add(CustomColor71)
        PathRule1.CustomColors.Add(CustomColor72)
        PathRule1.CustomColors.Add(CustomColor73)
        PathRule1.CustomColors.Add(CustomColor74)
        PathRule1.CustomColors.Add(CustomColor75)
        PathRule1.CustomColors.Add(CustomColor76)
        PathRule1.CustomColors.Add(CustomColor77)
        PathRule1.CustomColors.Add(CustomColor78)
        PathRule1.CustomColors.Add(CustomColor79)
        PathRule1.CustomColors.Add(CustomColor80)
        PathRule1.CustomColors.Add(CustomColor81)
        PathRule1.CustomColors.Add(CustomColor82)
        PathRule1.CustomColors.Add(CustomColor83)
        PathRule1.CustomColors.Add(CustomColor84)
        PathRule1.CustomColors.Add(CustomColor85)
        PathRule1.CustomColors.Add(CustomColor86)
        PathRule1.CustomColors.Add(CustomColor87)
        PathRule1.CustomColors.Add(CustomColor88)
        PathRule1.CustomColors.Add(CustomColor89)
        PathRule1.CustomColors.Add(CustomColor90)
        PathRule1.CustomColors.Add(CustomColor91)
        PathRule1.CustomColors.Add(CustomColor92)
        PathRule1.CustomColors.Add(CustomColor93)
        PathRule1.CustomColors.Add(CustomColor94)
        PathRule1.CustomColors.Add(CustomColor95)
        PathRule1.CustomColors.Add(CustomColor96)
        PathRule1.CustomColors.Add(CustomColor97)
        PathRule1.CustomColors.Add(CustomColor98)
        PathRule1.CustomColors.Add(CustomColor99)
        PathRule1.CustomColors.Add(CustomColor100)
        PathRule1.CustomColors.Add(CustomColor101)
        PathRule1.CustomColors.Add(CustomColor102)
        PathRule1.CustomColors.Add(CustomColor103)
        PathRule1.CustomColors.Add(CustomColor104)
        PathRule1.CustomColors.Add(CustomColor105)
        PathRule1.CustomColors.Add(CustomColor106)
        PathRule1.CustomColors.Add(CustomColor107)
        PathRule1.CustomColors.Add(CustomColor108)
        PathRule1.CustomColors.Add(CustomColor109)
        PathRule1.CustomColors.Add(CustomColor110)
        PathRule1.CustomColors.Add(CustomColor111)
        PathRule1.CustomColors.Add(CustomColor112)
        PathRule1.CustomColors.Add(CustomColor113)
        PathRule1.CustomColors.Add(CustomColor114)
        PathRule1.CustomColors.Add(CustomColor115)
        PathRule1.CustomColors.Add(CustomColor116)
        PathRule1.CustomColors.Add(CustomColor117)
        PathRule1.CustomColors.Add(CustomColor118)
        PathRule1.CustomColors.Add(CustomColor119)
        PathRule1.CustomColors.Add(CustomColor120)
        PathRule1.CustomColors.Add(CustomColor121)
        PathRule1.CustomColors.Add(CustomColor122)
        PathRule1.CustomColors.Add(CustomColor123)
        PathRule1.CustomColors.Add(CustomColor124)
        PathRule1.CustomColors.Add(CustomColor125)
        PathRule1.CustomColors.Add(CustomColor126)
        PathRule1.CustomColors.Add(CustomColor127)
        PathRule1.CustomColors.Add(CustomColor128)
        PathRule1.CustomColors.Add(CustomColor129)
        PathRule1.CustomColors.Add(CustomColor130)
        PathRule1.CustomColors.Add(CustomColor131)
        PathRule1.CustomColors.Add(CustomColor132)
        PathRule1.CustomColors.Add(CustomColor133)
        PathRule1.CustomColors.Add(CustomColor134)
        PathRule1.CustomColors.Add(CustomColor135)
        PathRule1.CustomColors.Add(CustomColor136)
        PathRule1.CustomColors.Add(CustomColor137)
        PathRule1.CustomColors.Add(CustomColor138)
        PathRule1.CustomColors.Add(CustomColor139)
        PathRule1.CustomColors.Add(CustomColor140)
        PathRule1.CustomColors.Add(CustomColor141)
        PathRule1.CustomColors.Add(CustomColor142)
        PathRule1.CustomColors.Add(CustomColor143)
        PathRule1.CustomColors.Add(CustomColor144)
        PathRule1.CustomColors.Add(CustomColor145)
        PathRule1.CustomColors.Add(CustomColor146)
        PathRule1.CustomColors.Add(CustomColor147)
        PathRule1.CustomColors.Add(CustomColor148)
        PathRule1.FromColor = System.Drawing.Color.White
        PathRule1.MiddleColor = System.Drawing.Color.White
        PathRule1.Name = "PathRule1"
        PathRule1.ToColor = System.Drawing.Color.White
        Me.MapControl1.PathRules.Add(PathRule1)
        Me.MapControl1.Projection = Dundas.Maps.WinControl.Projection.Bonne
        Me.MapControl1.ProjectionCenter.X = -97
        Me.MapControl1.ProjectionCenter.Y = 40
        Field4.Name = "STATE_FIPS"
        Field4.Type = GetType(String)
        Field4.UniqueIdentifier = True
        Field5.Name = "NAME"
        Field5.Type = GetType(String)
        Field5.UniqueIdentifier = True
        Field6.Name = "ALT_NAME1"
        Field6.Type = GetType(String)
        Field6.UniqueIdentifier = True
        Me.MapControl1.ShapeFields.Add(Field4)
        Me.MapControl1.ShapeFields.Add(Field5)
        Me.MapControl1.ShapeFields.Add(Field6)
        CustomColor149.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(213, Byte), Integer))
        CustomColor149.Text = ""
        CustomColor150.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(208, Byte), Integer))
        CustomColor150.Text = ""
        CustomColor151.Color = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(206, Byte), Integer))
        CustomColor151.Text = ""
        CustomColor152.Color = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(124, Byte), Integer))
        CustomColor152.Text = ""
        CustomColor153.Color = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(224, Byte), Integer))
        CustomColor153.Text = ""
        CustomColor154.Color = System.Drawing.Color.FromArgb(CType(CType(189, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(205, Byte), Integer))
        CustomColor154.Text = ""
        CustomColor155.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(184, Byte), Integer))
        CustomColor155.Text = ""
        CustomColor156.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer))
        CustomColor156.Text = ""
        CustomColor157.Color = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(154, Byte), Integer))
        CustomColor157.Text = ""
        CustomColor158.Color = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(101, Byte), Integer))
        CustomColor158.Text = ""
        CustomColor159.Color = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(249, Byte), Integer))
        CustomColor159.Text = ""
        CustomColor160.Color = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(250, Byte), Integer))
        CustomColor160.Text = ""
        CustomColor161.Color = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        CustomColor161.Text = ""
        CustomColor162.Color = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(237, Byte), Integer))
        CustomColor162.Text = ""
        CustomColor163.Color = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(222, Byte), Integer))
        CustomColor163.Text = ""
        CustomColor164.Color = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(132, Byte), Integer))
        CustomColor164.Text = ""
        CustomColor165.Color = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(180, Byte), Integer))
        CustomColor165.Text = ""
        CustomColor166.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(188, Byte), Integer))
        CustomColor166.Text = ""
        CustomColor167.Color = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(116, Byte), Integer))
        CustomColor167.Text = ""
        CustomColor168.Color = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(229, Byte), Integer))
        CustomColor168.Text = ""
        CustomColor169.Color = System.Drawing.Color.FromArgb(CType(CType(154, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(107, Byte), Integer))
        CustomColor169.Text = ""
        CustomColor170.Color = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(133, Byte), Integer))
        CustomColor170.Text = ""
        CustomColor171.Color = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(193, Byte), Integer))
        CustomColor171.Text = ""
        CustomColor172.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(132, Byte), Integer))
        CustomColor172.Text = ""
        CustomColor173.Color = System.Drawing.Color.FromArgb(CType(CType(112, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(153, Byte), Integer))
        CustomColor173.Text = ""
        CustomColor174.Color = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(203, Byte), Integer))
        CustomColor174.Text = ""
        CustomColor175.Color = System.Drawing.Color.FromArgb(CType(CType(118, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(154, Byte), Integer))
        CustomColor175.Text = ""
        CustomColor176.Color = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomColor176.Text = ""
        CustomColor177.Color = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(239, Byte), Integer))
        CustomColor177.Text = ""
        CustomColor178.Color = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(164, Byte), Integer))
        CustomColor178.Text = ""
        CustomColor179.Color = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(239, Byte), Integer))
        CustomColor179.Text = ""
        CustomColor180.Color = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(124, Byte), Integer))
        CustomColor180.Text = ""
        CustomColor181.Color = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(111, Byte), Integer))
        CustomColor181.Text = ""
        CustomColor182.Color = System.Drawing.Color.FromArgb(CType(CType(189, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(251, Byte), Integer))
        CustomColor182.Text = ""
        CustomColor183.Color = System.Drawing.Color.FromArgb(CType(CType(195, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(125, Byte), Integer))
        CustomColor183.Text = ""
        CustomColor184.Color = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(146, Byte), Integer))
        CustomColor184.Text = ""
        CustomColor185.Color = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(159, Byte), Integer))
        CustomColor185.Text = ""
        CustomColor186.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(194, Byte), Integer))
        CustomColor186.Text = ""
        CustomColor187.Color = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(208, Byte), Integer))
        CustomColor187.Text = ""
        CustomColor188.Color = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(164, Byte), Integer))
        CustomColor188.Text = ""
        CustomColor189.Color = System.Drawing.Color.FromArgb(CType(CType(149, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(224, Byte), Integer))
        CustomColor189.Text = ""
        CustomColor190.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(208, Byte), Integer))
        CustomColor190.Text = ""
        CustomColor191.Color = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(252, Byte), Integer))
        CustomColor191.Text = ""
        CustomColor192.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(148, Byte), Integer))
        CustomColor192.Text = ""
        CustomColor193.Color = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(121, Byte), Integer))
        CustomColor193.Text = ""
        CustomColor194.Color = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(181, Byte), Integer))
        CustomColor194.Text = ""
        CustomColor195.Color = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(116, Byte), Integer))
        CustomColor195.Text = ""
        CustomColor196.Color = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(115, Byte), Integer))
        CustomColor196.Text = ""
        CustomColor197.Color = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(149, Byte), Integer))
        CustomColor197.Text = ""
        CustomColor198.Color = System.Drawing.Color.FromArgb(CType(CType(145, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(186, Byte), Integer))
        CustomColor198.Text = ""
        CustomColor199.Color = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(206, Byte), Integer))
        CustomColor199.Text = ""
        ShapeRule1.CustomColors.Add(CustomColor149)
        ShapeRule1.CustomColors.Add(CustomColor150)
        ShapeRule1.CustomColors.Add(CustomColor151)
        ShapeRule1.CustomColors.Add(CustomColor152)
        ShapeRule1.CustomColors.Add(CustomColor153)
        ShapeRule1.CustomColors.Add(CustomColor154)
        ShapeRule1.CustomColors.Add(CustomColor155)
        ShapeRule1.CustomColors.Add(CustomColor156)
        ShapeRule1.CustomColors.Add(CustomColor157)
        ShapeRule1.CustomColors.Add(CustomColor158)
        ShapeRule1.CustomColors.Add(CustomColor159)
        ShapeRule1.CustomColors.Add(CustomColor160)
        ShapeRule1.CustomColors.Add(CustomColor161)
        ShapeRule1.CustomColors.Add(CustomColor162)
        ShapeRule1.CustomColors.Add(CustomColor163)
        ShapeRule1.CustomColors.Add(CustomColor164)
        ShapeRule1.CustomColors.Add(CustomColor165)
        ShapeRule1.CustomColors.Add(CustomColor166)
        ShapeRule1.CustomColors.Add(CustomColor167)
        ShapeRule1.CustomColors.Add(CustomColor168)
        ShapeRule1.CustomColors.Add(CustomColor169)
        ShapeRule1.CustomColors.Add(CustomColor170)
        ShapeRule1.CustomColors.Add(CustomColor171)
        ShapeRule1.CustomColors.Add(CustomColor172)
        ShapeRule1.CustomColors.Add(CustomColor173)
        ShapeRule1.CustomColors.Add(CustomColor174)
        ShapeRule1.CustomColors.Add(CustomColor175)
        ShapeRule1.CustomColors.Add(CustomColor176)
        ShapeRule1.CustomColors.Add(CustomColor177)
        ShapeRule1.CustomColors.Add(CustomColor178)
        ShapeRule1.CustomColors.Add(CustomColor179)
        ShapeRule1.CustomColors.Add(CustomColor180)
        ShapeRule1.CustomColors.Add(CustomColor181)
        ShapeRule1.CustomColors.Add(CustomColor182)
        ShapeRule1.CustomColors.Add(CustomColor183)
        ShapeRule1.CustomColors.Add(CustomColor184)
        ShapeRule1.CustomColors.Add(CustomColor185)
        ShapeRule1.CustomColors.Add(CustomColor186)
        ShapeRule1.CustomColors.Add(CustomColor187)
        ShapeRule1.CustomColors.Add(CustomColor188)
        ShapeRule1.CustomColors.Add(CustomColor189)
        ShapeRule1.CustomColors.Add(CustomColor190)
        ShapeRule1.CustomColors.Add(CustomColor191)
        ShapeRule1.CustomColors.Add(CustomColor192)
        ShapeRule1.CustomColors.Add(CustomColor193)
        ShapeRule1.CustomColors.Add(CustomColor194)
        ShapeRule1.CustomColors.Add(CustomColor195)
        ShapeRule1.CustomColors.Add(CustomColor196)
        ShapeRule1.CustomColors.Add(CustomColor197)
        ShapeRule1.CustomColors.Add(CustomColor198)
        ShapeRule1.CustomColors.Add(CustomColor199)
        ShapeRule1.Name = "ShapeRule1"
        ShapeRule1.Text = ""
        Me.MapControl1.ShapeRules.Add(ShapeRule1)
        Shape1.EncodedShapeData = CType(resources.GetObject("Shape1.EncodedShapeData"), System.IO.Stream)
        Shape1.FieldData = "STATE_FIPS=_x0031_1&NAME=District_x0020_of_x0020_Columbia&ALT_NAME1=DC"
        Shape1.Name = "District of Columbia"
        Shape1.Visible = False
        Shape2.EncodedShapeData = CType(resources.GetObject("Shape2.EncodedShapeData"), System.IO.Stream)
        Shape2.FieldData = "STATE_FIPS=_x0030_2&NAME=Alaska&ALT_NAME1=AK"
        Shape2.Name = "Alaska"
        Shape3.EncodedShapeData = CType(resources.GetObject("Shape3.EncodedShapeData"), System.IO.Stream)
        Shape3.FieldData = "STATE_FIPS=_x0030_1&NAME=Alabama&ALT_NAME1=AL"
        Shape3.Name = "Alabama"
        Shape4.EncodedShapeData = CType(resources.GetObject("Shape4.EncodedShapeData"), System.IO.Stream)
        Shape4.FieldData = "STATE_FIPS=_x0030_5&NAME=Arkansas&ALT_NAME1=AR"
        Shape4.Name = "Arkansas"
        Shape5.EncodedShapeData = CType(resources.GetObject("Shape5.EncodedShapeData"), System.IO.Stream)
        Shape5.FieldData = "STATE_FIPS=_x0030_4&NAME=Arizona&ALT_NAME1=AZ"
        Shape5.Name = "Arizona"
        Shape6.EncodedShapeData = CType(resources.GetObject("Shape6.EncodedShapeData"), System.IO.Stream)
        Shape6.FieldData = "STATE_FIPS=_x0030_6&NAME=California&ALT_NAME1=CA"
        Shape6.Name = "California"
        Shape7.EncodedShapeData = CType(resources.GetObject("Shape7.EncodedShapeData"), System.IO.Stream)
        Shape7.FieldData = "STATE_FIPS=_x0030_8&NAME=Colorado&ALT_NAME1=CO"
        Shape7.Name = "Colorado"
        Shape8.EncodedShapeData = CType(resources.GetObject("Shape8.EncodedShapeData"), System.IO.Stream)
        Shape8.FieldData = "STATE_FIPS=_x0030_9&NAME=Connecticut&ALT_NAME1=CT"
        Shape8.Name = "Connecticut"
        Shape9.EncodedShapeData = CType(resources.GetObject("Shape9.EncodedShapeData"), System.IO.Stream)
        Shape9.FieldData = "STATE_FIPS=_x0031_0&NAME=Delaware&ALT_NAME1=DE"
        Shape9.Name = "Delaware"
        Shape10.EncodedShapeData = CType(resources.GetObject("Shape10.EncodedShapeData"), System.IO.Stream)
        Shape10.FieldData = "STATE_FIPS=_x0031_2&NAME=Florida&ALT_NAME1=FL"
        Shape10.Name = "Florida"
        Shape11.EncodedShapeData = CType(resources.GetObject("Shape11.EncodedShapeData"), System.IO.Stream)
        Shape11.FieldData = "STATE_FIPS=_x0031_3&NAME=Georgia&ALT_NAME1=GA"
        Shape11.Name = "Georgia"
        Shape12.EncodedShapeData = CType(resources.GetObject("Shape12.EncodedShapeData"), System.IO.Stream)
        Shape12.FieldData = "STATE_FIPS=_x0031_5&NAME=Hawaii&ALT_NAME1=HI"
        Shape12.Name = "Hawaii"
        Shape13.EncodedShapeData = CType(resources.GetObject("Shape13.EncodedShapeData"), System.IO.Stream)
        Shape13.FieldData = "STATE_FIPS=_x0031_9&NAME=Iowa&ALT_NAME1=IA"
        Shape13.Name = "Iowa"
        Shape14.EncodedShapeData = CType(resources.GetObject("Shape14.EncodedShapeData"), System.IO.Stream)
        Shape14.FieldData = "STATE_FIPS=_x0031_6&NAME=Idaho&ALT_NAME1=ID"
        Shape14.Name = "Idaho"
        Shape15.EncodedShapeData = CType(resources.GetObject("Shape15.EncodedShapeData"), System.IO.Stream)
        Shape15.FieldData = "STATE_FIPS=_x0031_7&NAME=Illinois&ALT_NAME1=IL"
        Shape15.Name = "Illinois"
        Shape16.EncodedShapeData = CType(resources.GetObject("Shape16.EncodedShapeData"), System.IO.Stream)
        Shape16.FieldData = "STATE_FIPS=_x0031_8&NAME=Indiana&ALT_NAME1=IN"
        Shape16.Name = "Indiana"
        Shape17.EncodedShapeData = CType(resources.GetObject("Shape17.EncodedShapeData"), System.IO.Stream)
        Shape17.FieldData = "STATE_FIPS=_x0032_0&NAME=Kansas&ALT_NAME1=KS"
        Shape17.Name = "Kansas"
        Shape18.EncodedShapeData = CType(resources.GetObject("Shape18.EncodedShapeData"), System.IO.Stream)
        Shape18.FieldData = "STATE_FIPS=_x0032_1&NAME=Kentucky&ALT_NAME1=KY"
        Shape18.Name = "Kentucky"
        Shape19.EncodedShapeData = CType(resources.GetObject("Shape19.EncodedShapeData"), System.IO.Stream)
        Shape19.FieldData = "STATE_FIPS=_x0032_2&NAME=Louisiana&ALT_NAME1=LA"
        Shape19.Name = "Louisiana"
        Shape20.EncodedShapeData = CType(resources.GetObject("Shape20.EncodedShapeData"), System.IO.Stream)
        Shape20.FieldData = "STATE_FIPS=_x0032_5&NAME=Massachusetts&ALT_NAME1=MA"
        Shape20.Name = "Massachusetts"
        Shape21.EncodedShapeData = CType(resources.GetObject("Shape21.EncodedShapeData"), System.IO.Stream)
        Shape21.FieldData = "STATE_FIPS=_x0032_4&NAME=Maryland&ALT_NAME1=MD"
        Shape21.Name = "Maryland"
        Shape22.EncodedShapeData = CType(resources.GetObject("Shape22.EncodedShapeData"), System.IO.Stream)
        Shape22.FieldData = "STATE_FIPS=_x0032_3&NAME=Maine&ALT_NAME1=ME"
        Shape22.Name = "Maine"
        Shape23.EncodedShapeData = CType(resources.GetObject("Shape23.EncodedShapeData"), System.IO.Stream)
        Shape23.FieldData = "STATE_FIPS=_x0032_6&NAME=Michigan&ALT_NAME1=MI"
        Shape23.Name = "Michigan"
        Shape24.EncodedShapeData = CType(resources.GetObject("Shape24.EncodedShapeData"), System.IO.Stream)
        Shape24.FieldData = "STATE_FIPS=_x0032_7&NAME=Minnesota&ALT_NAME1=MN"
        Shape24.Name = "Minnesota"
        Shape25.EncodedShapeData = CType(resources.GetObject("Shape25.EncodedShapeData"), System.IO.Stream)
        Shape25.FieldData = "STATE_FIPS=_x0032_8&NAME=Mississippi&ALT_NAME1=MS"
        Shape25.Name = "Mississippi"
        Shape26.EncodedShapeData = CType(resources.GetObject("Shape26.EncodedShapeData"), System.IO.Stream)
        Shape26.FieldData = "STATE_FIPS=_x0032_9&NAME=Missouri&ALT_NAME1=MO"
        Shape26.Name = "Missouri"
        Shape27.EncodedShapeData = CType(resources.GetObject("Shape27.EncodedShapeData"), System.IO.Stream)
        Shape27.FieldData = "STATE_FIPS=_x0033_0&NAME=Montana&ALT_NAME1=MT"
        Shape27.Name = "Montana"
        Shape28.EncodedShapeData = CType(resources.GetObject("Shape28.EncodedShapeData"), System.IO.Stream)
        Shape28.FieldData = "STATE_FIPS=_x0033_7&NAME=North_x0020_Carolina&ALT_NAME1=NC"
        Shape28.Name = "North Carolina"
        Shape29.EncodedShapeData = CType(resources.GetObject("Shape29.EncodedShapeData"), System.IO.Stream)
        Shape29.FieldData = "STATE_FIPS=_x0033_8&NAME=North_x0020_Dakota&ALT_NAME1=ND"
        Shape29.Name = "North Dakota"
        Shape30.EncodedShapeData = CType(resources.GetObject("Shape30.EncodedShapeData"), System.IO.Stream)
        Shape30.FieldData = "STATE_FIPS=_x0033_1&NAME=Nebraska&ALT_NAME1=NE"
        Shape30.Name = "Nebraska"
        Shape31.EncodedShapeData = CType(resources.GetObject("Shape31.EncodedShapeData"), System.IO.Stream)
        Shape31.FieldData = "STATE_FIPS=_x0033_3&NAME=New_x0020_Hampshire&ALT_NAME1=NH"
        Shape31.Name = "New Hampshire"
        Shape32.EncodedShapeData = CType(resources.GetObject("Shape32.EncodedShapeData"), System.IO.Stream)
        Shape32.FieldData = "STATE_FIPS=_x0033_4&NAME=New_x0020_Jersey&ALT_NAME1=NJ"
        Shape32.Name = "New Jersey"
        Shape33.EncodedShapeData = CType(resources.GetObject("Shape33.EncodedShapeData"), System.IO.Stream)
        Shape33.FieldData = "STATE_FIPS=_x0033_5&NAME=New_x0020_Mexico&ALT_NAME1=NM"
        Shape33.Name = "New Mexico"
        Shape34.EncodedShapeData = CType(resources.GetObject("Shape34.EncodedShapeData"), System.IO.Stream)
        Shape34.FieldData = "STATE_FIPS=_x0033_2&NAME=Nevada&ALT_NAME1=NV"
        Shape34.Name = "Nevada"
        Shape35.EncodedShapeData = CType(resources.GetObject("Shape35.EncodedShapeData"), System.IO.Stream)
        Shape35.FieldData = "STATE_FIPS=_x0033_6&NAME=New_x0020_York&ALT_NAME1=NY"
        Shape35.Name = "New York"
        Shape36.EncodedShapeData = CType(resources.GetObject("Shape36.EncodedShapeData"), System.IO.Stream)
        Shape36.FieldData = "STATE_FIPS=_x0033_9&NAME=Ohio&ALT_NAME1=OH"
        Shape36.Name = "Ohio"
        Shape37.EncodedShapeData = CType(resources.GetObject("Shape37.EncodedShapeData"), System.IO.Stream)
        Shape37.FieldData = "STATE_FIPS=_x0034_0&NAME=Oklahoma&ALT_NAME1=OK"
        Shape37.Name = "Oklahoma"
        Shape38.EncodedShapeData = CType(resources.GetObject("Shape38.EncodedShapeData"), System.IO.Stream)
        Shape38.FieldData = "STATE_FIPS=_x0034_1&NAME=Oregon&ALT_NAME1=OR"
        Shape38.Name = "Oregon"
        Shape39.EncodedShapeData = CType(resources.GetObject("Shape39.EncodedShapeData"), System.IO.Stream)
        Shape39.FieldData = "STATE_FIPS=_x0034_2&NAME=Pennsylvania&ALT_NAME1=PA"
        Shape39.Name = "Pennsylvania"
        Shape40.EncodedShapeData = CType(resources.GetObject("Shape40.EncodedShapeData"), System.IO.Stream)
        Shape40.FieldData = "STATE_FIPS=_x0034_4&NAME=Rhode_x0020_Island&ALT_NAME1=RI"
        Shape40.Name = "Rhode Island"
        Shape41.EncodedShapeData = CType(resources.GetObject("Shape41.EncodedShapeData"), System.IO.Stream)
        Shape41.FieldData = "STATE_FIPS=_x0034_5&NAME=South_x0020_Carolina&ALT_NAME1=SC"
        Shape41.Name = "South Carolina"
        Shape42.EncodedShapeData = CType(resources.GetObject("Shape42.EncodedShapeData"), System.IO.Stream)
        Shape42.FieldData = "STATE_FIPS=_x0034_6&NAME=South_x0020_Dakota&ALT_NAME1=SD"
        Shape42.Name = "South Dakota"
        Shape43.EncodedShapeData = CType(resources.GetObject("Shape43.EncodedShapeData"), System.IO.Stream)
        Shape43.FieldData = "STATE_FIPS=_x0034_7&NAME=Tennessee&ALT_NAME1=TN"
        Shape43.Name = "Tennessee"
        Shape44.EncodedShapeData = CType(resources.GetObject("Shape44.EncodedShapeData"), System.IO.Stream)
        Shape44.FieldData = "STATE_FIPS=_x0034_8&NAME=Texas&ALT_NAME1=TX"
        Shape44.Name = "Texas"
        Shape45.EncodedShapeData = CType(resources.GetObject("Shape45.EncodedShapeData"), System.IO.Stream)
        Shape45.FieldData = "STATE_FIPS=_x0034_9&NAME=Utah&ALT_NAME1=UT"
        Shape45.Name = "Utah"
        Shape46.EncodedShapeData = CType(resources.GetObject("Shape46.EncodedShapeData"), System.IO.Stream)
        Shape46.FieldData = "STATE_FIPS=_x0035_1&NAME=Virginia&ALT_NAME1=VA"
        Shape46.Name = "Virginia"
        Shape47.EncodedShapeData = CType(resources.GetObject("Shape47.EncodedShapeData"), System.IO.Stream)
        Shape47.FieldData = "STATE_FIPS=_x0035_0&NAME=Vermont&ALT_NAME1=VT"
        Shape47.Name = "Vermont"
        Shape48.EncodedShapeData = CType(resources.GetObject("Shape48.EncodedShapeData"), System.IO.Stream)
        Shape48.FieldData = "STATE_FIPS=_x0035_3&NAME=Washington&ALT_NAME1=WA"
        Shape48.Name = "Washington"
        Shape49.EncodedShapeData = CType(resources.GetObject("Shape49.EncodedShapeData"), System.IO.Stream)
        Shape49.FieldData = "STATE_FIPS=_x0035_5&NAME=Wisconsin&ALT_NAME1=WI"
        Shape49.Name = "Wisconsin"
        Shape50.EncodedShapeData = CType(resources.GetObject("Shape50.EncodedShapeData"), System.IO.Stream)
        Shape50.FieldData = "STATE_FIPS=_x0035_4&NAME=West_x0020_Virginia&ALT_NAME1=WV"
        Shape50.Name = "West Virginia"
        Shape51.EncodedShapeData = CType(resources.GetObject("Shape51.EncodedShapeData"), System.IO.Stream)
        Shape51.FieldData = "STATE_FIPS=_x0035_6&NAME=Wyoming&ALT_NAME1=WY"
        Shape51.Name = "Wyoming"
        Me.MapControl1.Shapes.Add(Shape1)
        Me.MapControl1.Shapes.Add(Shape2)
        Me.MapControl1.Shapes.Add(Shape3)
        Me.MapControl1.Shapes.Add(Shape4)
        Me.MapControl1.Shapes.Add(Shape5)
        Me.MapControl1.Shapes.Add(Shape6)
        Me.MapControl1.Shapes.Add(Shape7)
        Me.MapControl1.Shapes.Add(Shape8)
        Me.MapControl1.Shapes.Add(Shape9)
        Me.MapControl1.Shapes.Add(Shape10)
        Me.MapControl1.Shapes.Add(Shape11)
        Me.MapControl1.Shapes.Add(Shape12)
        Me.MapControl1.Shapes.Add(Shape13)
        Me.MapControl1.Shapes.Add(Shape14)
        Me.MapControl1.Shapes.Add(Shape15)
        Me.MapControl1.Shapes.Add(Shape16)
        Me.MapControl1.Shapes.Add(Shape17)
        Me.MapControl1.Shapes.Add(Shape18)
        Me.MapControl1.Shapes.Add(Shape19)
        Me.MapControl1.Shapes.Add(Shape20)
        Me.MapControl1.Shapes.Add(Shape21)
        Me.MapControl1.Shapes.Add(Shape22)
        Me.MapControl1.Shapes.Add(Shape23)
        Me.MapControl1.Shapes.Add(Shape24)
        Me.MapControl1.Shapes.Add(Shape25)
        Me.MapControl1.Shapes.Add(Shape26)
        Me.MapControl1.Shapes.Add(Shape27)
        Me.MapControl1.Shapes.Add(Shape28)
        Me.MapControl1.Shapes.Add(Shape29)
        Me.MapControl1.Shapes.Add(Shape30)
        Me.MapControl1.Shapes.Add(Shape31)
        Me.MapControl1.Shapes.Add(Shape32)
        Me.MapControl1.Shapes.Add(Shape33)
        Me.MapControl1.Shapes.Add(Shape34)
        Me.MapControl1.Shapes.Add(Shape35)
        Me.MapControl1.Shapes.Add(Shape36)
        Me.MapControl1.Shapes.Add(Shape37)
        Me.MapControl1.Shapes.Add(Shape38)
        Me.MapControl1.Shapes.Add(Shape39)
        Me.MapControl1.Shapes.Add(Shape40)
        Me.MapControl1.Shapes.Add(Shape41)
        Me.MapControl1.Shapes.Add(Shape42)
        Me.MapControl1.Shapes.Add(Shape43)
        Me.MapControl1.Shapes.Add(Shape44)
        Me.MapControl1.Shapes.Add(Shape45)
        Me.MapControl1.Shapes.Add(Shape46)
        Me.MapControl1.Shapes.Add(Shape47)
        Me.MapControl1.Shapes.Add(Shape48)
        Me.MapControl1.Shapes.Add(Shape49)
        Me.MapControl1.Shapes.Add(Shape50)
        Me.MapControl1.Shapes.Add(Shape51)
        Me.MapControl1.Size = New System.Drawing.Size(648, 508)
        Field7.Name = "DESCRIP"
        Field7.Type = GetType(String)
        Field8.Name = "STATIONID"
        Field8.Type = GetType(String)
        Field8.UniqueIdentifier = True
        Field9.Name = "STATE"
        Field9.Type = GetType(String)
        Me.MapControl1.SymbolFields.Add(Field7)
        Me.MapControl1.SymbolFields.Add(Field8)
        Me.MapControl1.SymbolFields.Add(Field9)
        Me.MapControl1.TabIndex = 0
        Me.MapControl1.Viewport.EnablePanning = True
        Me.MapControl1.Viewport.Location.X = 13.91036!
        Me.MapControl1.Viewport.MaximumZoom = 600
        Me.MapControl1.Viewport.MinimumZoom = 109
        Me.MapControl1.Viewport.Size.Width = 86.11111!
        Me.MapControl1.Viewport.ViewCenter.Y = 40
        Me.MapControl1.Viewport.Zoom = 109
        Me.MapControl1.ZoomPanel.DockedInsideViewport = False
        Me.MapControl1.ZoomPanel.Location.Y = 17.75148!
        Me.MapControl1.ZoomPanel.TickCount = 5
        Me.MapControl1.ZoomPanel.Visible = True
        '
        'MapMaker
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 517)
        Me.Controls.Add(Me.MapControl1)
        Me.Name = "MapMaker"
        Me.Text = "MapMaker"
        CType(Me.MapControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
