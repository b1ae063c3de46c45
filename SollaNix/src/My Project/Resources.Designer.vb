Namespace My.Resources

    ''' <summary>
    ''' Placeholders for the project's image resources, which are not in the repository: blank,
    ''' transparent 16x16 images under the names the forms use.
    ''' </summary>
    <HideModuleName>
    Friend Module Resources
        Friend ReadOnly Property Activities As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Activities_w As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Attachment As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property GlobalAttachment As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Names As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Position As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Rollup As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property _resume As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property arrow As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property arrowhigh As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property calendar As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property gears As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property mail As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property mst As Bitmap = New Bitmap(16, 16)
    End Module

End Namespace
