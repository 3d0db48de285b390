''' <summary>
''' Values follow declaration order (0, 1, 2); reordering members changes them.
''' </summary>
Public Enum BulletTypeEnum
    TextBullet
    ImageBullet
    TextHeader
    ' Another version's names (115 SessionAlerts): the image bullet, and the header line.
    mmBullet = ImageBullet
    mmHeader = TextHeader
End Enum
