/*
 * Holds one row of TransferSyntaxTable: a transfer syntax value, its UID string and a description
 * string.
 */
using ImageGear.Formats.DICOM;
namespace A
{
	internal struct TransferSyntaxEntry
	{
		public ImGearDICOMTransferSyntaxes Syntax;

		public string Uid;

		public string Description;

		public TransferSyntaxEntry(ImGearDICOMTransferSyntaxes syntax, string uid, string description)
		{
			this.Syntax = syntax;
			this.Uid = uid;
			this.Description = description;
		}
	}
}
