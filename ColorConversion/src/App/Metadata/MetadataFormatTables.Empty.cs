namespace App.Metadata
{
	internal partial class MetadataFormatTables
	{
	}
}
