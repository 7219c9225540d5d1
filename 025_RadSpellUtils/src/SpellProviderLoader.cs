/*
 * Loads an adapter assembly by its full strong name, given as name, invariant culture, version and
 * public key token. It then creates the spell-check provider in that assembly by reflection. A
 * missing assembly or type throws rather than returning null.
 */
using System ;
using System . Collections . Generic ;
using System . Text ;
using System . Reflection ;
using Telerik . RadSpellUtils ;
using System . Globalization ;

namespace Telerik . RadSpellUtils
{
	internal class SpellProviderLoader
	{

internal SpellProviderLoader ( )
{
}

		internal static Assembly LoadAdapterAssembly()
		{
			AssemblyName adapterName = new AssemblyName ( ) ;
			adapterName . Name = "MsWordAdapter" ;
			adapterName . CultureInfo = CultureInfo . InvariantCulture ;
			adapterName . Version = new Version ( "1.0.0.0" ) ;
			byte [ ] publicKeyToken = new byte [ ] { 0xb5 , 0xda , 0xd7 , 0xbf , 0x2b , 0xf5 , 0x94 , 0xc2 } ;
			adapterName . SetPublicKeyToken ( publicKeyToken ) ;
return Assembly . Load ( adapterName ) ; }

internal static ISpellCheckProvider CreateSpellCheckProvider()
{
	Assembly adapterAssembly = LoadAdapterAssembly ( ) ;
	// The throwOnError argument is true, so a missing type throws. The ignoreCase argument is
	// true, so the type name matches case-insensitively.
	Type providerType = adapterAssembly . GetType ( "Telerik.RadSpellUtils.WordSpellCheckProvider" , true , true ) ;
	return (ISpellCheckProvider)Activator . CreateInstance ( providerType ) ;
}

	}
}
