using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.EMR.Screens.Tests
{
    // 020: the signatures of a document page (table signatures, db/362_signatures.sql), read back, checked against the
    // document and drawn.
    [Collection("Database")]
    public class ElectronicSignatureTests : IDisposable
    {
        private const int User = 9301;
        private readonly string m_DocumentId = Guid.NewGuid().ToString();

        public ElectronicSignatureTests()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.EMR.Screens.Tests"));
            new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>").Dispose();
        }

        public void Dispose()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
                db.ExecuteNonQuery("DELETE FROM signatures WHERE doc_id = @d", new SmartParam("@d", m_DocumentId));
        }

        private static Bitmap Signature()
        {
            var bitmap = new Bitmap(200, 60);
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                g.Clear(Color.White);
                g.DrawBezier(Pens.Black, 10, 40, 60, 5, 120, 55, 190, 20);
            }
            return bitmap;
        }

        /// <summary>A signature of page 1 as the pad signing stores it: the image encrypted, the document's hash.</summary>
        private Guid AddSignature(byte[] document)
        {
            byte[] image;
            using (var ms = new MemoryStream())
            {
                Signature().Save(ms, ImageFormat.Bmp);
                image = ms.ToArray();
            }
            Guid id = Guid.NewGuid();
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
                db.ExecuteNonQuery("INSERT INTO signatures (uniq_id, doc_id, page_num, signer, base64_blob, pos_x, pos_y, width, height, rotation, document_type, "
                    + "delete_ind, created_by, modified_by, signature_image, document_hash) VALUES (@id, @doc, 1, 'Quinn Queue', '', 10, 20, 200, 60, 0, 'D', 'N', @u, @u, @img, @hash)",
                    new SmartParam("@id", id), new SmartParam("@doc", m_DocumentId), new SmartParam("@u", User),
                    new SmartParam("@img", new GalraNo.ESig(User).GetEncryptedImage(image)), new SmartParam("@hash", new SHA1CryptoServiceProvider().ComputeHash(document)));
            return id;
        }

        [Fact]
        public void DocumentSignatureIsReadCheckedAndDrawn()
        {
            byte[] document = Encoding.UTF8.GetBytes("Chest X-ray: no acute findings.");
            Guid id = AddSignature(document);
            var messages = new List<string>();
            bool valid = false;

            GalraNo.ESig esig = null;
            Image image = UiDriver.Run(() =>
            {
                esig = new GalraNo.ESig(m_DocumentId, 1, User, GalraNo.ESig.enumDocumentType.document, document);
                return esig.GetSign(id.ToString(), document, false, ref valid);
            }, form => { messages.Add(UiDriver.Text(form)); form.Close(); });

            Assert.Empty(messages);
            Assert.Equal(1, esig.SigCount);
            Assert.True(valid);
            Assert.Equal("Quinn Queue", esig.Signer);
            Assert.Equal(new Size(200, 60), image.Size);
        }

        [Fact]
        public void SignatureOfAChangedDocumentIsNotValid()
        {
            AddSignature(Encoding.UTF8.GetBytes("Chest X-ray: no acute findings."));
            byte[] changed = Encoding.UTF8.GetBytes("Chest X-ray: fracture.");

            bool valid = UiDriver.Run(() => new GalraNo.ESig(m_DocumentId, 1, User, GalraNo.ESig.enumDocumentType.document, changed).ValidateHashData(0, changed),
                form => form.Close());

            Assert.False(valid);
        }

        [Fact]
        public void SignatureRecheckedAgainstAChangedDocumentIsNotValid()
        {
            byte[] document = Encoding.UTF8.GetBytes("Chest X-ray: no acute findings.");
            AddSignature(document);
            byte[] changed = Encoding.UTF8.GetBytes("Chest X-ray: fracture.");

            bool valid = UiDriver.Run(() => new GalraNo.ESig(m_DocumentId, 1, User, GalraNo.ESig.enumDocumentType.document, document).ValidateHashData(0, changed),
                form => form.Close());

            Assert.False(valid);
        }
    }
}
