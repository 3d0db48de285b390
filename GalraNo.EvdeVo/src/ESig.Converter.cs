/*
 * Prepares an ESig instance for a batch conversion pass and fills in signature images for it. The
 * constructor resets the per-signature state and creates a SHA-1 hasher. LoadNoImageSignatures
 * fills the shared m_SigTable with rows that still lack an image or document hash, and callers
 * then walk those rows by index. For each row, GetCurrentDocumentID returns its document and page,
 * and GenerateAndSaveSignatureImage renders, encrypts and writes back the image and hash. Loading
 * must therefore come before any row call.
 */
using System;
using System.Text;
using GalraNo.Data;
using GalraNo.Core;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Data;

namespace GalraNo
{
    public partial class ESig
    {

		public ESig(int userID)
		{
			// The reset lives in a public method, so an existing instance can be reset without
			// constructing a new one.
			InitializeForConverter(userID);
		}

        public void InitializeForConverter(int intUserId)
        {
            try
            {
                m_nIndex = -1;
                m_strDocumentID = "";
                m_intPageNum = 0;
                m_intUserId = intUserId;
                m_eDocumentType = enumDocumentType.document;
                m_strSigner = "";
                m_decRotation = 0;
                m_byteHashCode = null;
                m_eImageType = enumImageType.bmp;
                m_nValidated = 4;

                // A new hasher is created on every initialization, and Initialize resets it before
                // any data is hashed.
                sha = new SHA1CryptoServiceProvider();
                sha.Initialize();
            }

            catch (Exception ex)
            {
                throw new Exception("ESig::ESig - Error Initializing Electronic Signature Assembly.\n" +
                ex.Message);
            }

        }


        /// <summary>
        /// Loads signatures except those which have valid images and invalid signatures
        /// </summary>
        public int LoadNoImageSignatures(string[] invalidSignatures, string documentType, string dbTable)
        {
			try
			{
				// Only rows that are not deleted, match the document type and have a null image or
				// hash are selected, and only if their ids also appear in the named table.
				string SQL = @"Select uniq_id, doc_id, page_num, signer, base64_blob, pos_x, pos_y, 
                                 height, width, rotation, document_type, delete_ind, created_by, 
                                 modified_by, create_timestamp, modify_timestamp, preconvert_hash,
                                  postconvert_hash, signature_image, document_hash
                                
                                 from signatures     
                                           
                                
                                 WHERE delete_ind <> 'Y' AND (signature_Image is NULL OR document_hash  is NULL) AND Document_Type='" + EscapeSqlLiteral(documentType) + "' AND uniq_id in (select uniq_id from [" + EscapeSqlIdentifier(dbTable) + "])";
				// Each invalid id adds its own exclusion clause, so two ids add two "AND uniq_id
				// <>" terms; a null or empty array adds none.
				if (invalidSignatures != null && invalidSignatures.Length > 0)
				{
					foreach (string strGuid in invalidSignatures)
					{
						SQL += " AND uniq_id <> '" + EscapeSqlLiteral(strGuid) + "' ";
					}
				}
				// The fixed ordering keeps row indexes stable for the later calls that take a row
				// number.
				SQL += " ORDER BY uniq_id";

				using (DatabaseClient oConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					m_SigTable = new SmartDataTable(SQL, oConnection);
				}

			}

			catch (Exception ex)
			{
				throw new Exception("Unable ot load signatures. Please verify back up table name.", ex);
			}

            // Callers use this count as the bound for row numbers, from 0 to Count - 1.
            return m_SigTable.Count;
        }


        public Guid GetCurrentDocumentID(int rowNumber, out int pageNumber)
        {
            pageNumber = 0;
            try
            {
                pageNumber = ((NGValue)m_SigTable[rowNumber]["page_num"]).GetInt32();
                // A doc_id whose text is not a GUID makes Parse throw, and the catch rethrows it.
                return Guid.Parse(m_SigTable[rowNumber]["doc_id"].ToString());                
            }
            catch (Exception ex)
            {
                throw ex;                
                
            }
        }


        public void GenerateAndSaveSignatureImage(int rowNumber, byte[] buffer)
        {
			DatabaseClient oConnection = null;
            try
            {
                // The row is kept in a field so the catch block can report its uniq_id.
                m_CurrentRow = m_SigTable[rowNumber];
                m_byteHashCode = new byte[10];
                // A stored post-conversion hash is reused as is; otherwise the supplied buffer is
                // hashed.
                if (!(((NGValue)m_CurrentRow["postconvert_hash"]).IsNull))
                {
                    m_byteHashCode = ((NGValue)m_CurrentRow["postconvert_hash"]).GetBytes();
                    LoadSigData(false);
                }
                else
                {
                    HashData(buffer);
                    LoadSigData(false);
                    // When the validation state is not zero after loading, the stored hash becomes
                    // ten 0x01 bytes.
                    if (m_nValidated != 0)
                    {
                        m_byteHashCode = new byte[] { 0x01, 0x01, 0x01, 0x01, 0x01, 0x01, 0x01, 0x01, 0x01, 0x01 };
                    }
                }

                InitializeEPadForm();

                string strBase64Image;
                byte[] imgByteArray = m_ePadForm.GetImageByteArray(m_rectBounds.Width,
                    m_rectBounds.Height, m_eImageType, m_eDocumentType, out strBase64Image);

                byte[] encryptedImage = GetEncryptedImage(imgByteArray);
                // The image and the hash are written only together, and only when encryption
                // returned data.
                if (encryptedImage != null)
                {
					oConnection = new DatabaseClient(InstanceMgr.ProcessInstance);
                    // Update runs through a new connection assigned to the table, which the
                    // finally block disposes.
                    m_SigTable.DatabaseClient = oConnection;
                    m_CurrentRow["signature_image"] = new SmartValue(encryptedImage);
                    m_CurrentRow["document_hash"] = new SmartValue(m_byteHashCode);
                    m_SigTable.Update();
                }
                else
                {
                    throw new Exception("Encrypted image is NULL.");
                }
            }
            catch (Exception ex)
            {
                string strErrorMessage = ex.Message;
                if (m_CurrentRow != null)
                {
                    // The message gains a row prefix, for example "Error: rowID = 5: Message:
                    // Encrypted image is NULL."
                    strErrorMessage = "Error: rowID = "+ m_CurrentRow["uniq_id"]+": Message: "+ strErrorMessage;
                }
                throw new Exception(strErrorMessage);
            }
			finally
			{
				// The connection stays null if the failure came before it was opened.
				if (oConnection != null)
				{
					oConnection.Dispose();
				}
			}
        }


        public void SaveSignatureImages()
        {
			DatabaseClient oConnection = null;
            try
            {
				oConnection = new DatabaseClient(InstanceMgr.ProcessInstance);
                // Pending row changes are flushed through a fresh connection, which is disposed
                // whether or not Update succeeds.
                m_SigTable.DatabaseClient = oConnection;
                m_SigTable.Update();
            }
            catch (Exception ex)
            {
                throw ex;
            }
			finally
			{
				if (oConnection != null)
				{
					oConnection.Dispose();
				}
			}
        }
    }
}
