using BV.Server;

namespace Dalnolix.SelviLor
{
	/// <summary>
	/// Has no members, so it carries no state or behavior.
	/// </summary>
	public class BVFileService
	{

	}
}
