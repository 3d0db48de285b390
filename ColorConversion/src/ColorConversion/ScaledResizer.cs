namespace ColorConversion{internal class ScaledResizer{protected ImageGear.Core
.ImGearDIB sourceImage;protected ImageGear.Core.ImGearDIB destImage;protected int sourceWidth
;protected int sourceHeight;protected int destWidth;protected int destHeight;protected double scaleX;protected double 
scaleY;protected int channelCount;protected int sampleBits;protected int bytesPerChannel;protected int[]
sourceIndexMap;protected int[] destIndexMap;public ScaledResizer(ImageGear.Core.ImGearDIB srcdib,ImageGear.Core.ImGearDIB 
dstdib){sourceImage=srcdib;this.destImage=dstdib;sourceWidth=srcdib.Width;sourceHeight=srcdib.Height
;this.destWidth=dstdib.Width;this.destHeight=dstdib.Height;channelCount=srcdib.ChannelCount;this.bytesPerChannel=(srcdib.BitsPerChannel+7)/8;scaleX=(double)sourceWidth/(double)this.destWidth;scaleY=(double)sourceHeight/(double)this.destHeight
;}public void ResizeImage(){CreateScaleInfo();for(int row=0;row<this.destHeight;row++){ResizeRow
(row);}}protected virtual void ResizeRow(int raw){}protected virtual void CreateScaleInfo()
{}}}
