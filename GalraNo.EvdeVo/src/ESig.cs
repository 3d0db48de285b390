/*
 * Captures, stores and checks electronic signatures for one page of one document. Construction
 * hashes the document content with SHA-1 and loads that page's non-deleted signature rows, oldest
 * first, into m_SigTable; m_CurrentRow and m_nIndex then carry the selected row between calls.
 * Sign asks the user for a signer, captures an image from whichever pad reports connected,
 * encrypts it through a temporary file and inserts a new row. ValidateHashData and GetSign select
 * a row, reload its bounds and decrypted image, compare its stored hash with the current one and
 * draw a red X over images that fail. Pad forms are built per operation and closed in finally
 * blocks or by Dispose.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Drawing;
using GalraNo.EvdeVo;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo
{
	public partial class ESig : IDisposable
	{
		public enum enumImageType { bmp, jpeg, gif };
		public enum enumDocumentType { document = 0, image, ics_images, lab_results, jpg };
		private enum DeviceType
		{
			Interlink = 1,
			Ambir,
			NONE
		};

		public enum MultiControlType
		{
			TX_Text,
			WebBrowser,
			HTML_Word,
			HighEdit,
			No_Control
		};

		#region IDisposable Members

		/// <summary>
		/// Used as the salt for the password key derivation, not as the key itself; ENCRYPTED_IV is
		/// the IV for both directions, so encryption and decryption must keep using the same two
		/// arrays or stored images will not decrypt.
		/// </summary>
		readonly byte[] ENCREYPTED_KEY = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };
		readonly byte[] ENCRYPTED_IV = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };
		/// <summary>
		/// Kept as an int and cast back to MultiControlType only when an AmbirForm is built.
		/// </summary>
		private int m_MultiControlType = (int)MultiControlType.No_Control;
		DeviceType m_DeviceType = DeviceType.NONE;
		private const string ENCRTYPTED_PASSWORD = "ENCRYPTION-PASSWORD-PLACEHOLDER";
		string m_strDocumentID;
		int m_intPageNum;
		string m_strSigner;
		Rectangle m_rectBounds;
		decimal m_decRotation;
		enumDocumentType m_eDocumentType;
		enumImageType m_eImageType;
		int m_intUserId;
		SHA1CryptoServiceProvider sha;
		byte[] m_byteHashCode;
		SmartDataTable m_SigTable;
		SmartRow m_CurrentRow;
		int m_nIndex;
		BaseForm m_ePadForm = null;
		/// <summary>
		/// 4 is the value set before any validation has run; GetSign treats every value other than
		/// 0 as invalid.
		/// </summary>
		int m_nValidated = 4;	//	0-no error, 1-content error, 2-signer error, 3-document hash error
		Image m_imageSignature = null;
		string OverrideConnectionString = string.Empty;

		/// <summary>
		/// The value is read only when InitializeEPadForm builds an AmbirForm, so it must be set
		/// before Sign to take effect.
		/// </summary>
		public int MultiControlViewerType
		{
			set
			{
				m_MultiControlType = value;
			}
		}

		/// <summary>
		/// Tries an Interlink pad first and falls back to Ambir; if neither reports connected, the
		/// form is disposed and m_ePadForm left null, which Sign turns into an exception.
		/// </summary>
		private void InitializeEPadForm()
		{
			if ((m_ePadForm == null) || m_ePadForm.IsDisposed)
			{
				m_ePadForm = new InterlinkForm();
				if (m_ePadForm.IsConnected())
				{
					m_DeviceType = DeviceType.Interlink;
				}
				else
				{
					m_ePadForm = new AmbirForm((MultiControlType)m_MultiControlType);
					if (m_ePadForm.IsConnected())
					{
						m_DeviceType = DeviceType.Ambir;
					}
				}

				if (m_DeviceType == DeviceType.NONE)
				{
					m_ePadForm.Dispose();
					System.GC.Collect();
					m_ePadForm = null;
				}
			}
		}

		/// <summary>
		/// Builds a plain BaseForm with no device check; GetSign uses it only to draw text onto an
		/// image.
		/// </summary>
		private void InitializeEPadBaseForm()
		{
			if ((m_ePadForm == null) || m_ePadForm.IsDisposed)
			{
				m_ePadForm = new BaseForm();
			}
		}

		/// <summary>
		/// Same as the stream constructor except the content to hash arrives as a byte array.
		/// </summary>
		public ESig(string strDocumentID, int intPageNum, int intUserId, enumDocumentType eDocType, byte[] bHashData)
		{
			CommonInitialization(strDocumentID, intPageNum, intUserId, eDocType, bHashData, null);
		}
		public ESig(string strDocumentID, int intPageNum, int intUserId, enumDocumentType eDocType, Stream streamHashData)
		{
			CommonInitialization(strDocumentID, intPageNum, intUserId, eDocType, null, streamHashData);
		}

		/// <summary>
		/// Resets every per-signature field, hashes the supplied content and loads the page's rows;
		/// any failure, including LoadSignatures returning false, is rethrown as one exception with
		/// the inner message appended.
		/// </summary>
		private void CommonInitialization(string strDocumentID, int intPageNum, int intUserId, enumDocumentType eDocType, byte[] bHashData, System.IO.Stream streamHashData)
		{
			try
			{
				m_nIndex = -1;
				m_strDocumentID = strDocumentID;
				m_intPageNum = intPageNum;
				m_intUserId = intUserId;
				m_eDocumentType = eDocType;
				m_strSigner = "";
				m_decRotation = 0;
				m_byteHashCode = null;
				m_eImageType = enumImageType.bmp;
				m_nValidated = 4;

				sha = new SHA1CryptoServiceProvider();
				sha.Initialize();
				// The stream overload is used whenever the byte array is null; HashData reports
				// failures in a message box instead of throwing, so m_byteHashCode can stay null.
				if (bHashData != null)
				{
					HashData(bHashData);
				}
				else
				{
					HashData(streamHashData);
				}

				if (!LoadSignatures())
				{
					throw new Exception("ESig::ESig - Error Initializing Electronic Signature Assembly.");
				}

			}

			catch (Exception ex)
			{
				throw new Exception("ESig::ESig - Error Initializing Electronic Signature Assembly.\n" +
				ex.Message);
			}

		}

		private bool LoadSignatures()
		{
			try
			{

				// Rows are filtered by document id, page, the type letter from GetDocType and
				// delete_ind not 'Y', and ordered by create_timestamp so index 0 is always the
				// oldest signature; quotes in the id are doubled, so O'Neil becomes O''Neil.
				string SQL = "Select uniq_id, doc_id, page_num, signer, base64_blob, pos_x, pos_y,  " +
							 "height, width, rotation, document_type, delete_ind, created_by,  " +
							 "modified_by, create_timestamp, modify_timestamp, preconvert_hash, postconvert_hash, signature_image, document_hash  " +
							 "from signatures  " +
							   "WHERE doc_id = '" + EscapeSqlLiteral(m_strDocumentID) + "' and page_num = " + m_intPageNum.ToString() + " " +
							   "AND document_type = '" + GetDocType() + "' AND delete_ind <> 'Y' order by create_timestamp";

				// This client is disposed at the end of the block, so every later write attaches a
				// fresh DatabaseClient to m_SigTable first.
				using (DatabaseClient oConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					m_SigTable = new SmartDataTable(SQL, oConnection);

					if (m_SigTable.Count > 0)
					{
						m_CurrentRow = m_SigTable[0];
						m_nIndex = 0;
					}
					else
					{
						m_nIndex = -1;
					}
				}
			}

			catch (Exception ex)
			{
				// Returns false after showing the error, and CommonInitialization converts that
				// into an exception.
				MessageBox.Show("ESig::LoadSignatures - Error Loading Signature Data Table.\n" + ex.Message);
				return false;
			}

			return true;
		}

		/// <summary>
		/// Maps the enum to the single-letter code stored in document_type; jpg has no letter and
		/// yields "", so a jpg lookup matches only rows whose type is empty.
		/// </summary>
		private string GetDocType()
		{
			try
			{
				if (m_eDocumentType == enumDocumentType.document)
				{
					return ("D");
				}
				else if (m_eDocumentType == enumDocumentType.ics_images)
				{
					return ("S");
				}
				else if (m_eDocumentType == enumDocumentType.image)
				{
					return ("I");
				}
				else if (m_eDocumentType == enumDocumentType.lab_results)
				{
					return ("L");
				}
				else
				{
					return ("");
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:GetDocType - Error returning Document Type \n" + ex.Message);
				return ("");
			}
		}

		/// <summary>
		/// Reverse of GetDocType; any unknown code, including "", falls back to image.
		/// </summary>
		private enumDocumentType GetDocTypeFromString(string sDocTypeString)
		{
			try
			{
				if (sDocTypeString == "D")
				{
					return enumDocumentType.document;
				}
				else if (sDocTypeString == "S")
				{
					return enumDocumentType.ics_images;
				}
				else if (sDocTypeString == "I")
				{
					return enumDocumentType.image;
				}
				else if (sDocTypeString == "L")
				{
					return enumDocumentType.lab_results;
				}
				else
				{
					return enumDocumentType.image;
				}
			}
			catch (Exception)
			{
				return enumDocumentType.image;
			}
		}

		public enumImageType ImageType
		{
			get
			{
				return m_eImageType;
			}
			set
			{
				m_eImageType = value;
			}
		}

		public enumDocumentType DocumentType
		{
			set
			{
				m_eDocumentType = value;
			}
		}

		public string Signer
		{
			get { return m_strSigner; }
		}

		public int UserId
		{
			get { return (m_intUserId); }
		}

		public string DocumentID
		{
			get { return (m_strDocumentID); }
		}

		public int PageNum
		{
			get { return (m_intPageNum); }
		}

		public decimal Rotation
		{
			get { return (m_decRotation); }
		}

		public Image ImageSignature
		{
			get { return m_imageSignature; }
		}

		/// <summary>
		/// Writes the new rectangle into the current row and saves it; returns false when there is
		/// no current row, though m_rectBounds is updated either way.
		/// </summary>
		public bool UpdateLocation(Rectangle rect)
		{
			try
			{
				using (DatabaseClient oConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					m_rectBounds = rect;
					m_SigTable.DatabaseClient = oConnection;

					if (m_CurrentRow != null)
					{
						m_CurrentRow["pos_x"] = new SmartValue(rect.Left);
						m_CurrentRow["pos_y"] = new SmartValue(rect.Top);
						m_CurrentRow["height"] = new SmartValue(rect.Height);
						m_CurrentRow["width"] = new SmartValue(rect.Width);

						m_SigTable.Update();
						return true;
					}					
				}
			}

			catch (Exception ex)
			{
				MessageBox.Show("ESig::UpdateLocation - Error returning bounding rectangle \n" + ex.Message);
				return false;
			}

			return false;
		}

		/// <summary>
		/// Replaces m_byteHashCode with the SHA-1 of the bytes, reusing the single sha instance
		/// created during construction.
		/// </summary>
		private bool HashData(byte[] byteData)
		{
			try
			{
				m_byteHashCode = sha.ComputeHash(byteData);
				return true;
			}

			catch (Exception ex)
			{
				MessageBox.Show("ESig::HashData(byte) - Error computing signature SA1 Hash value \n" + ex.Message);
				return false;
			}
		}

		private bool HashData(Stream streamData)
		{
			try
			{
				m_byteHashCode = sha.ComputeHash(streamData);
				return true;
			}

			catch (Exception ex)
			{
				MessageBox.Show("ESig::HashData(stream) - Error computing signature SA1 Hash value \n" + ex.Message);
				return false;
			}
		}

		/// <summary>
		/// Passes an empty GUID, which UpdateDatebase replaces with a newly generated one.
		/// </summary>
		public bool Sign(ArrayList signers, byte[] byteHashData, Rectangle rect, decimal dRotation)
		{
			return Sign(signers, "", byteHashData, rect, dRotation);
		}

		public bool Sign(ArrayList signers, Stream streamHashData, Rectangle rect, decimal dRotation)
		{
			return Sign(signers, "", null, streamHashData, rect, dRotation);
		}

		public bool Sign(ArrayList signers, string strGUID, byte[] byteHashData, Rectangle rect, decimal dRotation)
		{
			return Sign(signers, strGUID, byteHashData, null, rect, dRotation);
		}

		/// <summary>
		/// Shows the signer picker, re-hashes the content, finds a pad, captures the signature,
		/// caches a copy of the image, encrypts it and inserts a row; an empty signer returns false
		/// before any device is touched, and m_nValidated is reset to 4.
		/// </summary>
		bool Sign(ArrayList signers, string strGUID, byte[] byteHashData, Stream streamHashData, Rectangle rect, decimal dRotation)
		{
			try
			{
				Signers frmSigners = new Signers();
				frmSigners.AddSigners(signers);
				frmSigners.ShowDialog();
				m_strSigner = frmSigners.Signer;
				m_nValidated = 4;
				if ((frmSigners.Signer == null) || (frmSigners.Signer.Length < 1))
				{
					return false;
				}
				m_rectBounds = rect;
				m_decRotation = dRotation;
				if (byteHashData != null)
				{
					HashData(byteHashData);
				}
				else
				{
					HashData(streamHashData);
				}
				string strBase64Image = null;

				InitializeEPadForm();
				if (m_ePadForm == null)
				{
					throw new Exception("Unable to find signature device.");
				}

				// The hash bytes are turned into text with ASCII decoding, the same conversion
				// LoadSigData uses when it hands a hash to SetSigData, so both sides must keep
				// matching.
				if (m_ePadForm.Sign(rect.Width, rect.Height, m_strSigner, System.Text.Encoding.ASCII.GetString(m_byteHashCode)))
				{
					byte[] imgByteArray = m_ePadForm.GetImageByteArray(m_rectBounds.Width,
						m_rectBounds.Height, m_eImageType, m_eDocumentType, out strBase64Image);
					// The loaded image is copied into a new Bitmap because an image from
					// Image.FromStream needs its stream open, and both are disposed at the end of
					// the block.
					using (MemoryStream imgStream = new MemoryStream(imgByteArray))
					using (Image imgLoaded = Image.FromStream(imgStream))
					{
						m_imageSignature = new Bitmap(imgLoaded);
					}
					// When encryption fails no row is inserted, but the method still advances
					// m_nIndex and returns true.
					byte[] encryptedImage = GetEncryptedImage(imgByteArray);
					if (encryptedImage != null)
					{
						UpdateDatebase(strGUID, strBase64Image, encryptedImage, rect);
					}
					// From the initial -1 this becomes 0 after the first signature on an empty
					// page.
					m_nIndex++;
					return true;
				}
				else
				{
					return false;
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:Sign Error Capturing Electronic Signature\n" + ex.Message);
				return false;
			}
			finally
			{
				// Runs on success, failure and early return alike, so each Sign call detects the
				// device afresh.
				DisposeEPadForm();
			}
		}

		/// <summary>
		/// Closes the device before disposing the form and skips a form already disposed; the field
		/// is not set to null, so the Initialize methods rebuild the form based on IsDisposed.
		/// </summary>
		void DisposeEPadForm()
		{
			if ((m_ePadForm != null) && !m_ePadForm.IsDisposed)
			{
				m_ePadForm.CloseDevice();
				m_ePadForm.Dispose();
				System.GC.Collect();
			}
		}

		/// <summary>
		/// Update the image blob value to the database
		/// </summary>
		private void UpdateDatebase(string strGUID, string blob, byte[] encryptedImage, Rectangle rect)
		{
			// A strGUID of exactly 36 characters, the hyphenated GUID format, is kept as uniq_id;
			// any other length gets a new GUID. base64_blob is left empty while signature_image
			// and document_hash are filled, which sends LoadSigData down the direct
			// hash-comparison path.
			using (DatabaseClient oConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				m_SigTable.DatabaseClient = oConnection;
				m_CurrentRow = m_SigTable.NewRow();

				if (strGUID.Length != 36)
				{
					m_CurrentRow["uniq_id"] = new SmartValue(Guid.NewGuid());
				}
				else
				{
					m_CurrentRow["uniq_id"] = new SmartValue(strGUID);
				}
				m_CurrentRow["doc_id"] = new SmartValue(m_strDocumentID);
				m_CurrentRow["page_num"] = new SmartValue(m_intPageNum);
				m_CurrentRow["signer"] = new SmartValue(m_strSigner);
				m_CurrentRow["base64_blob"] = new SmartValue("");
				m_CurrentRow["pos_x"] = new SmartValue(rect.Left);
				m_CurrentRow["pos_y"] = new SmartValue(rect.Top);
				m_CurrentRow["width"] = new SmartValue(rect.Width);
				m_CurrentRow["height"] = new SmartValue(rect.Height);
				m_CurrentRow["rotation"] = new SmartValue(m_decRotation);
				m_CurrentRow["document_type"] = new SmartValue(GetDocType());
				m_CurrentRow["delete_ind"] = new SmartValue("N");
				m_CurrentRow["Created_by"] = new SmartValue(m_intUserId);
				m_CurrentRow["modified_by"] = new SmartValue(m_intUserId);
				m_CurrentRow["create_timestamp"] = SmartValue.GetDate();
				m_CurrentRow["Modify_timestamp"] = SmartValue.GetDate();
				m_CurrentRow["signature_image"] = new SmartValue(encryptedImage);
				m_CurrentRow["document_hash"] = new SmartValue(m_byteHashCode);

				m_SigTable.Add(m_CurrentRow);
				m_SigTable.Update();
			}
		}

		/// <summary>
		/// Derives a 32-byte key from the password and salt with SHA-1 and 2 iterations, encrypts
		/// with Rijndael into a temporary file, reads the file back and deletes it in finally;
		/// returns null for null input or any failure.
		/// </summary>
		public byte[] GetEncryptedImage(byte[] inputBytes)
		{
			if (inputBytes == null)
			{
				return null;
			}
			FileStream fs = null;
			CryptoStream cs = null;
			string fileName = Path.GetTempPath() + Guid.NewGuid().ToString().Replace("-", "");

			try
			{
				string hashName = "SHA1";
				int iterations = 2;
				UnicodeEncoding UE = new UnicodeEncoding();
				PasswordDeriveBytes pdb =
					new PasswordDeriveBytes(ENCRTYPTED_PASSWORD, ENCREYPTED_KEY, hashName, iterations);

				byte[] key = pdb.GetBytes(32);

				fs = new FileStream(fileName, FileMode.Create);

				// The encryptor transform is created inside the using block and keeps being used
				// by the CryptoStream after RMCrypto is disposed.
				using (RijndaelManaged RMCrypto = new RijndaelManaged())
				{
					cs = new CryptoStream(fs,
						RMCrypto.CreateEncryptor(key, ENCRYPTED_IV),
						CryptoStreamMode.Write);
				}

				foreach (byte b in inputBytes)
				{
					cs.WriteByte(b);
				}
				// Closing the CryptoStream writes the final padded block, so it must happen before
				// the file is read back.
				cs.Close();
				fs.Close();
				return File.ReadAllBytes(fileName);
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:Get Image - Error Generating Encrypted Signature Image \n" + ex.Message);
				return null;
			}
			finally
			{
				// Closing again here is harmless after the success path and releases the file
				// handle before DeleteFile on the error path.
				if (fs != null)
				{
					fs.Close();
				}
				if (cs != null)
				{
					cs.Close();
				}
				DeleteFile(fileName);
			}
		}

		/// <summary>
		/// Mirror of GetEncryptedImage with the same password, salt, hash, iteration count and IV;
		/// returns null for null input or when the bytes cannot be decrypted or read as an image.
		/// </summary>
		public Image GetDecryptedImage(byte[] inputBytes)
		{
			if (inputBytes == null)
			{
				return null;
			}
			FileStream fs = null;
			CryptoStream cs = null;
			MemoryStream ms = null;
			string fileName = Path.GetTempPath() + Guid.NewGuid().ToString().Replace("-", "");
			try
			{
				string hashName = "SHA1";
				int iterations = 2;
				UnicodeEncoding UE = new UnicodeEncoding();
				PasswordDeriveBytes pdb =
					new PasswordDeriveBytes(ENCRTYPTED_PASSWORD, ENCREYPTED_KEY, hashName, iterations);

				byte[] key = pdb.GetBytes(32);
				File.WriteAllBytes(fileName, inputBytes);
				fs = new FileStream(fileName, FileMode.Open);

				RijndaelManaged RMCrypto = new RijndaelManaged();

				cs = new CryptoStream(fs,
					RMCrypto.CreateDecryptor(key, ENCRYPTED_IV),
					CryptoStreamMode.Read);

				ms = new System.IO.MemoryStream();
				int receivedByte = cs.ReadByte();
				while (receivedByte != -1)
				{
					ms.WriteByte((byte)receivedByte);
					receivedByte = cs.ReadByte();
				}

				// The stream is rewound before Bitmap reads it, and ms is left open because a
				// Bitmap built from a stream reads from it for its lifetime.
				ms.Position = 0;
				Image image = new Bitmap(ms);
				cs.Close();
				fs.Close();
				return image;
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:Get Image - Error Decrypting Signature Image \n" + ex.Message);
			}
			finally
			{
				if (fs != null)
				{
					fs.Close();
				}
				if (cs != null)
				{
					cs.Close();
				}
				DeleteFile(fileName);
			}
			return null;
		}

		/// <summary>
		/// Errors are swallowed so that a leftover temporary file never fails the calling
		/// operation.
		/// </summary>
		private void DeleteFile(string file)
		{
			try
			{
				if (File.Exists(file))
				{
					File.Delete(file);
				}
			}
			catch
			{
			}
		}

		/// <summary>
		/// Returns the cached image when one exists; otherwise, unless the device type is
		/// Interlink, it builds a temporary InterlinkForm, reloads the current row into it, renders
		/// from the pad at the stored bounds and disposes what it created.
		/// </summary>
		public Image GetImage
		{
			get
			{
				if ((m_imageSignature != null))
				{
					return m_imageSignature;
				}

				Image imgRetVal = null;
				bool bCreatedDeviceHere = false;

				if (m_DeviceType != DeviceType.Interlink)
				{
					DisposeEPadForm();
					m_ePadForm = new InterlinkForm();
					// LoadSigData may decrypt an image here, but this call still returns the pad's
					// rendering.
					LoadSigData(true);

					bCreatedDeviceHere = true;
				}

				imgRetVal = ((InterlinkForm)m_ePadForm).GetImage(m_rectBounds.Width, m_rectBounds.Height,
					m_eImageType, m_eDocumentType);

				if (bCreatedDeviceHere)
				{
					DisposeEPadForm();
				}
				return imgRetVal;
			}
		}

		/// <summary>
		/// Returns -1 when no table is loaded; rows added by Sign are counted, and rows marked
		/// deleted stay counted until the table is reloaded.
		/// </summary>
		public int SigCount
		{
			get
			{
				try
				{
					if (m_SigTable != null)
					{
						return m_SigTable.Count;
					}

					return -1;
				}

				catch (Exception ex)
				{
					MessageBox.Show("ESig:SigCount - Error retrieving sig count for this dicument.\n" +
					ex.Message);

					return -1;
				}
			}
		}

		private bool LoadSigData()
		{
			return LoadSigData(true);
		}

		//this will produce an error if data is unable to load from db.
		//I added this parameter as an alternative to showing MessageBox
		private bool LoadSigData(bool showErrorMessage)
		{
			// Rebuilds bounds, rotation, image, signer and document type from m_CurrentRow and
			// sets m_nValidated; when the row has no current row, nothing changes and true is
			// returned.
			try
			{
				using (DatabaseClient oConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					m_SigTable.DatabaseClient = oConnection;

					if (m_CurrentRow != null)
					{
						m_rectBounds = new Rectangle(((NGValue)m_CurrentRow["pos_x"]).GetInt16(),
							((NGValue)m_CurrentRow["pos_y"]).GetInt16(),
							((NGValue)m_CurrentRow["width"]).GetInt16(),
							((NGValue)m_CurrentRow["Height"]).GetInt16());
						m_decRotation = ((NGValue)m_CurrentRow["rotation"]).GetDecimal();
						byte[] postConvertHash = null;
						byte[] preConvertHash = null;

						// Both conversion hashes are read only when both columns hold values;
						// otherwise both stay null.
						if (!(((NGValue)m_CurrentRow["preconvert_hash"]).IsNull) && !(((NGValue)m_CurrentRow["postconvert_hash"]).IsNull))
						{
							postConvertHash = ((NGValue)m_CurrentRow["postconvert_hash"]).GetBytes();
							preConvertHash = ((NGValue)m_CurrentRow["preconvert_hash"]).GetBytes();
						}

						m_imageSignature = GetDecryptedImage(((NGValue)m_CurrentRow["signature_image"]).GetBytes());

						// Without a decryptable image or a stored document hash, the signature is
						// rebuilt from the base64_blob column in a new InterlinkForm.
						if (m_imageSignature == null || (((NGValue)m_CurrentRow["document_hash"]).IsNull))
						{
							DisposeEPadForm();
							m_ePadForm = new InterlinkForm();
							m_ePadForm.LoadSigData(((NGValue)m_CurrentRow["base64_blob"]).GetString());
						}

						// Rows with no document_hash are verified by the pad itself, and its
						// VerifyContents result becomes m_nValidated.
						if ((((NGValue)m_CurrentRow["document_hash"]).IsNull))
						{
							if (((NGValue)m_CurrentRow["preconvert_hash"]).IsNull || ((NGValue)m_CurrentRow["postconvert_hash"]).IsNull)
							{
								m_ePadForm.SetSigData(Encoding.ASCII.GetString(m_byteHashCode));
							}
							else
							{
								// If the content was converted after signing and its hash now
								// equals postconvert_hash, the pad is checked against
								// preconvert_hash, the hash that was signed; otherwise against the
								// current hash.
								if (HashMatch(postConvertHash, m_byteHashCode))
								{
									m_ePadForm.SetSigData(Encoding.ASCII.GetString(preConvertHash));
								}
								else
								{
									m_ePadForm.SetSigData(Encoding.ASCII.GetString(m_byteHashCode));
								}
							}

							m_nValidated = m_ePadForm.VerifyContents();
						}
						else
						{
							// With a stored document_hash, validation is a byte comparison: equal
							// gives 0, anything else gives 1.
							if (HashMatch(((NGValue)m_CurrentRow["document_hash"]).GetBytes(), m_byteHashCode))
							{
								m_nValidated = 0;
							}
							else
							{
								m_nValidated = 1;
							}
						}

						// Trailing spaces are removed from both values, and upper-casing lets a
						// stored 'd' map to document.
						m_strSigner = m_CurrentRow["signer"].ToString().TrimEnd();
						m_eDocumentType = GetDocTypeFromString(m_CurrentRow["document_type"].ToString().TrimEnd().ToUpper());
					}
				}		
			}
			catch (Exception ex)
			{
				// With showErrorMessage true the error is shown and false returned; otherwise it
				// is rethrown with the message attached.
				if (showErrorMessage)
				{
					MessageBox.Show("ESig:Error reading sig data from data table. \n" + ex.Message);
					return (false);
				}
				throw new Exception("ESig:Error reading sig data from data table. " + ex.Message);
			}
			return (true);
		}

		public int Index
		{
			get { return m_nIndex; }
		}

		public bool ValidateHashData(int nIndex, byte[] bHashData)
		{
			return ValidateHashData(nIndex, bHashData, null);
		}

		public bool ValidateHashData(int nIndex, Stream styreamHashData)
		{
			return ValidateHashData(nIndex, null, styreamHashData);
		}

		/// <summary>
		/// Re-hashes only when new content is given, otherwise the last hash is reused; then
		/// selects row nIndex, reloads it and reports whether m_nValidated ended at 0.
		/// </summary>
		bool ValidateHashData(int nIndex, byte[] bHashData, Stream streamHashData)
		{
			if ((nIndex < 0) || (nIndex > m_SigTable.Count))
			{
				return false;
			}

			if ((bHashData != null) || (streamHashData != null))
			{
				if (bHashData != null)
				{
					HashData(bHashData);
				}
				else
				{
					HashData(streamHashData);
				}
			}
			m_CurrentRow = m_SigTable[nIndex];
			LoadSigData();
			m_nIndex = nIndex;

			return ((m_nValidated == 0));
		}


		public Image GetSign(int nIndex, byte[] bHashData)
		{
			return (GetSign(nIndex, bHashData, false));
		}

		public Image GetSign(int nIndex, Stream streamHashData)
		{
			return (GetSign(nIndex, null, streamHashData, false));
		}

		public Image GetSign(int nIndex, byte[] bHashData, bool bDisplayAsPreview)
		{
			return GetSign(nIndex, bHashData, null, bDisplayAsPreview);
		}

		/// <summary>
		/// Validates row nIndex against the given content, fetches its image through GetImage and
		/// then marks it: a red X when invalid, preview text when valid and a preview is asked for,
		/// and the signer's name for the document type.
		/// </summary>
		private Image GetSign(int nIndex, byte[] bHashData, Stream streamHashData, bool bDisplayAsPreview)
		{
			try
			{
				if ((nIndex < 0) || (nIndex > m_SigTable.Count))
				{
					return null;
				}
				if (bHashData != null)
				{
					ValidateHashData(nIndex, bHashData);
				}
				else
				{
					ValidateHashData(nIndex, streamHashData);
				}

				Image imgRetVal = GetImage;

				if (m_nValidated != 0)
				{
					// Steps along the longer side one pixel at a time so each diagonal has no
					// gaps; for a 200x100 image the slope is 0.5, so x=10 paints (10,5) and
					// (189,5), giving two crossing lines.
					double dMaxX = imgRetVal.Width;
					double dMaxY = imgRetVal.Height;
					if (dMaxX > dMaxY)
					{
						double dSlope = dMaxY / dMaxX;
						double dY = 0;
						for (double dX = 0; dX < dMaxX; dX++)
						{
							dY = dSlope * dX;
							((Bitmap)imgRetVal).SetPixel((int)dX, (int)dY, Color.Red);
							((Bitmap)imgRetVal).SetPixel((int)(dMaxX - dX - 1), (int)dY, Color.Red);
						}
					}

					else
					{
						double dSlope = dMaxX / dMaxY;
						double dX = 0;
						for (double dY = 0; dY < dMaxY; dY++)
						{
							dX = dSlope * dY;
							((Bitmap)imgRetVal).SetPixel((int)dX, (int)dY, Color.Red);
							((Bitmap)imgRetVal).SetPixel((int)dX, (int)(dMaxY - dY - 1), Color.Red);
						}
					}
				}
				else
				{
					// Preview text is drawn only onto a valid signature.
					if (bDisplayAsPreview)
					{
						InitializeEPadBaseForm();
						m_ePadForm.AddPrintPreviewText("Preview only.\nNot valid if visible\non printed document",
						   imgRetVal);
					}
				}

				if ((int)m_eDocumentType == (int)enumDocumentType.document)
				{
					InitializeEPadBaseForm();
					m_ePadForm.AddName(m_strSigner, imgRetVal);
				}

				return imgRetVal;
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:GetSign - Error Getting Signature Data \n" + ex.Message);
				return null;
			}
			finally
			{
				// Disposes any BaseForm created above for drawing, as well as any pad form.
				DisposeEPadForm();
			}
		}

		public Image GetSign(string strGUID, byte[] bHashData)
		{
			bool b = false;
			return (GetSign(strGUID, bHashData, false, ref b));
		}
		/// <summary>
		/// FindSign returns -1 for an unknown GUID, and GetSign then returns null before any
		/// validation, so bSigIsValid reflects whatever m_nValidated already held.
		/// </summary>
		public Image GetSign(string strGUID, byte[] bHashData, bool bDisplayAsPreview, ref bool bSigIsValid)
		{
			try
			{
				m_nIndex = FindSign(strGUID);
				Image img = GetSign(m_nIndex, bHashData, bDisplayAsPreview);
				if (m_nValidated == 0)
				{
					bSigIsValid = true;
				}
				else
				{
					bSigIsValid = false;
				}
				return img;
			}

			catch (Exception ex)
			{
				MessageBox.Show("ESig::GetSign - Error getting sign data. \n" + ex.Message);
				return null;
			}
		}

		/// <summary>
		/// Compares ids case-insensitively and leaves m_CurrentRow on the last row it examined,
		/// matched or not.
		/// </summary>
		public int FindSign(string csGUID)
		{
			try
			{
				for (int i = 0; i < m_SigTable.Count; i++)
				{
					m_CurrentRow = m_SigTable[i];
					string tmpGUID = m_CurrentRow["uniq_id"].ToString();

					if (tmpGUID.ToLower() == csGUID.ToLower())
					{
						return i;
					}
				}
				return -1;
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig::FindSign - Error finding Signature. \n" + ex.Message);
				return -1;
			}
		}

		/// <summary>
		/// Soft delete: delete_ind becomes 'Y' and is saved, but the row stays in m_SigTable and
		/// SigCount until the signatures are reloaded; an out-of-range index returns false.
		/// </summary>
		public bool Delete(int nIndex)
		{
			DatabaseClient oConnection = null;
			try
			{
				if ((nIndex > -1) && (nIndex < m_SigTable.Count))
				{
					oConnection = new DatabaseClient(InstanceMgr.ProcessInstance);
					m_SigTable.DatabaseClient = oConnection;
					m_CurrentRow = m_SigTable[nIndex];
					m_CurrentRow["delete_ind"] = new SmartValue("Y");
					m_SigTable.Update();
					return true;
				}

				return false;
			}
			catch (Exception ex)
			{
				MessageBox.Show("ESig:Delete - Error Deleting Record \n" + ex.Message);
				return false;
			}
			finally
			{
				if (oConnection != null)
				{
					oConnection.Dispose();
				}
			}
		}

		public Rectangle Bounds
		{
			get { return (m_rectBounds); }
		}

		/// <summary>
		/// Reports true unconditionally without querying any device.
		/// </summary>
		public static bool IsConnected
		{
			get { return (true); }
		}

		/// <summary>
		/// Only closes and disposes the pad form through DisposeEPadForm; calling it again after
		/// that does nothing.
		/// </summary>
		public void Dispose()
		{
			DisposeEPadForm();
		}
		#endregion

		/// <summary>
		/// Same reference, including both null, matches; one null or different lengths fails;
		/// otherwise every byte must be equal, so {1,2} and {1,3} fail at index 1.
		/// </summary>
		bool HashMatch(byte[] hash1, byte[] hash2)
		{
			if (hash1 == hash2) return true;
			if (hash1 == null || hash2 == null) return false;
			if (hash1.Length != hash2.Length) return false;

			for (int i = 0; i < hash1.Length; i++)
				if (hash1[i] != hash2[i]) return false;
			return true;
		}

		/// <summary>
		/// Doubles single quotes so the value can sit inside a quoted SQL literal; null stays null.
		/// </summary>
		private static string EscapeSqlLiteral(string value)
		{
			return value == null ? null : value.Replace("'", "''");
		}

		/// <summary>
		/// Doubles closing brackets for use inside a bracketed identifier, so a]b becomes a]]b;
		/// null stays null.
		/// </summary>
		private static string EscapeSqlIdentifier(string value)
		{
			return value == null ? null : value.Replace("]", "]]");
		}
	}
}
