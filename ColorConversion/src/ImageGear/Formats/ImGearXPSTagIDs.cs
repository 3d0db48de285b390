/*
 * Tag IDs for XPS document properties. Each one is numbered explicitly in one consecutive block
 * that starts at FORMAT, so a new member needs its own unused number.
 */
namespace ImageGear.Formats;

public enum ImGearXPSTagIDs
{
	FORMAT = 0x003F,
	CATEGORY = 0x0040,
	CONTENT_STATUS = 0x0041,
	CONTENT_TYPE = 0x0042,
	CREATED = 0x0043,
	CREATOR = 0x0044,
	DESCRIPTION = 0x0045,
	IDENTIFIER = 0x0046,
	KEYWORDS = 0x0047,
	LANGUAGE = 0x0048,
	LAST_MODIFIED_BY = 0x0049,
	LAST_PRINTED = 0x004A,
	MODIFIED = 0x004B,
	REVISION = 0x004C,
	SUBJECT = 0x004D,
	TITLE = 0x004E,
	VERSION = 0x004F
}
