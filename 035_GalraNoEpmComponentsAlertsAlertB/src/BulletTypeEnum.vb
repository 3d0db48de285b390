''' <summary>
''' Values follow declaration order (0, 1, 2); reordering members changes them.
''' </summary>
Public Enum BulletTypeEnum
    TextBullet
    ImageBullet
    TextHeader
End Enum
