/*
 * Saves one captured signature bitmap against an encounter. The constructor stores the bitmap,
 * encounter id and user id in public fields and creates a data access object that reads those
 * fields back. SaveSignature looks up the patient name, converts the bitmap to BMP bytes in
 * signatureByteArray, and then asks the data access object to insert the row. This order matters
 * because the insert reads the name and the bytes left behind by the two earlier steps.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Drawing.Imaging;
using System.Windows.Forms;




namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public class ElectronicSignatureCaptureEngine
    {
        //input parameters
        public Bitmap _signatureBitmap;
        public string _encounterId;
        public string _userId;

       
        public IElectronicSignatureDataAccess _dataAccess;
        public byte[] signatureByteArray;
        
        
        
        public ElectronicSignatureCaptureEngine(Bitmap signatureBitmap, String encounterId, string userId)
        {
            this._signatureBitmap = signatureBitmap;
            this._encounterId = encounterId;
            this._userId = userId;
            this._dataAccess = new ElectronicSignatureDataAccess(this);
            
        }

         public void SaveSignature()
        {
            
           // The returned name is discarded; the data access object keeps it in its own field, and
           // the insert reads it from there.
           _dataAccess.GetPatientName(_encounterId);
            ConvertBitmaptoBlob();
            _dataAccess.WriteSignatureBlobToDatabase();
        }

         private Array ConvertBitmaptoBlob()
         {
             //takes the bitmap and converts it to a byte array that can be written to the blob
             var ms = new MemoryStream();
             
             _signatureBitmap.Save(ms, ImageFormat.Bmp);
             // MemoryStream.ToArray still returns the written bytes after Close, so closing first
             // loses nothing.
             ms.Close();
             signatureByteArray = ms.ToArray();
             return signatureByteArray;
         }




    }
}
