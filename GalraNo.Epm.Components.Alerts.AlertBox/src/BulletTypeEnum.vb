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
    ' Another version's names (010 ReportDesigner): the info and warning bullets are image bullets; alert text is text.
    ngBulletInfo = ImageBullet
    ngBulletWarn = ImageBullet
    IconEnum = ImageBullet
    enumAlertText = TextBullet
End Enum
