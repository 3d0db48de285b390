Partial Class frmLogonSecure
  Inherits System.Windows.Forms.Form

  Public WithEvents img5Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img3Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img2Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img7Reg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img4Reg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgEraseReg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img1Reg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img1Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgEraseFly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img7Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img4Fly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgCancelReg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgOKStatic As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgOKReg As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgCancelStatic As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img2Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img3Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img4Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img5Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img6Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img7Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img8Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img9Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img0Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgBackStatic As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgEraseStatic As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents img1Static As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgOKFly As GalraNo.Epm.Components.UI.ImageHoverButton
  Public WithEvents imgCancelFly As GalraNo.Epm.Components.UI.ImageHoverButton
End Class
