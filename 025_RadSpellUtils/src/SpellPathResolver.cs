/*
 * Builds URLs for spell-check resources. Each URL starts from an application base path, then a
 * session-id segment, then a RadControls folder. GetApplicationRoot joins the base and session,
 * and GetRadControlsUrl resolves RadControlsPath against that root. The schemes, dictionary,
 * scripts and localization URLs then resolve their sub-paths against the RadControls URL.
 * ResolveUrl expands "~/" to the application root, keeps paths that start with "/", and prefixes
 * relative paths with the given base. Each result ends with a trailing slash.
 */
using System ;
using System . Web ;
using System . Text . RegularExpressions ;
using Telerik . WebControls ;
using Telerik . WebControls . Configuration ;

namespace Telerik . RadSpellUtils
{
	internal class SpellPathResolver
	{
		internal const string
SpellRootPath = "Spell/" ,
TdfRootPath = "Spell/TDF/" ,
DefaultSchemeName = "Default" ,
RadControlsRootPath = "~/RadControls/" ;
		string _basePath ;
		internal string SchemesPath
		{
			get
			{
				return "Spell/Schemes/" ;
			}
		}

public ResourceVersion currentVersion ;

internal string ScriptsPath
{
	get
	{
		// With versioning on, scripts live under a per-version subfolder, so a new version yields
		// new URLs.
		if ( UseVersionedScripts )
			return "Scripts/" + currentVersion.ToString ( ) ;
		else
			return "Scripts" ;
	}
}

internal string SpellScriptsPath
{
	get
	{
		return SpellRootPath + ScriptsPath + "/" ;
	}
}

internal string LocalizationPath
{
	get
	{
		return "Spell/Localization/" ;
	}
}

internal bool UseVersionedScripts = true ;

		string _sessionId = string . Empty ;
		string _radControlsPath = "~/RadControls/" ;
		string _defaultScheme = DefaultSchemeName ;
		string _tdfPath = string . Empty ;

internal SpellPathResolver ( string applicationPath , string sessionID , ResourceVersion currentVersion )
{
	this . currentVersion = currentVersion ;
	// The value goes through the property so that the stored base always ends with "/".
	this . BasePath = applicationPath ;
	this . _sessionId = sessionID ;
	this . _tdfPath = TdfRootPath ;
}

/// <summary>
/// The version is taken from ControlVersion when the caller passes none.
/// </summary>
internal SpellPathResolver ( string applicationPath , string sessionID ) : this(applicationPath , sessionID , new ResourceVersion ( new ControlVersion ( ).MajorMinorBuildAsUrl ))
{
}

internal string BasePath
{
	get
	{
		return this . _basePath ;
	}
	set
	{
		this . _basePath = this . EnsureTrailingSlash(value) ;
	}
}

internal string SessionId
{
	get
	{
		return this . _sessionId ;
	}
	set
	{
		this . _sessionId = value ;
	}
}

internal string DefaultScheme
{
	get
	{
		return this . EnsureTrailingSlash ( this . _defaultScheme ) ;
	}
	set
	{
		this . _defaultScheme = value ;
	}
}

internal string GetDefaultSchemeUrl()
{
	// For example, with a RadControls URL of "/app/RadControls/" this gives
	// "/app/RadControls/Spell/Schemes/Default/".
	return this . ResolveUrl ( this . DefaultScheme , this . GetRadControlsUrl ( ) + this . SchemesPath ) ;
}

internal string TdfPath
{
	get
	{
		return this . EnsureTrailingSlash ( this . _tdfPath ) ;
	}
	set
	{
		this . _tdfPath = value ;
	}
}

internal string GetTdfUrl()
{
	return this . ResolveUrl ( this . TdfPath , this . GetRadControlsUrl ( ) ) ;
}

internal string RadControlsPath
{
	get
	{
		return this . EnsureTrailingSlash ( this . _radControlsPath ) ;
	}
	set
	{
		this . _radControlsPath = value ;
	}
}

		/// <summary>
		/// For example, base "/app/" and session "S" give "/app/S/". An empty session adds no
		/// segment, because EnsureTrailingSlash leaves "" unchanged.
		/// </summary>
		private string GetApplicationRoot() { return this . _basePath + this . EnsureTrailingSlash ( this . SessionId ) ; }

		internal string GetRadControlsUrl() { return this . ResolveUrl ( this . RadControlsPath , this . GetApplicationRoot ( ) ) ; }

		private string ResolveUrl ( string path , string basePath )
		{
			if ( IsAppRelative ( path ) )
				return ExpandAppRelative ( path ) ;
			return CombineWithBase ( path , basePath ) ;
		}

		internal string GetScriptsUrl() { return this . ResolveUrl ( this . SpellScriptsPath , this . GetRadControlsUrl ( ) ) ; }

		internal string GetLocalizationUrl() { return this . ResolveUrl ( this . LocalizationPath , this . GetRadControlsUrl ( ) ) ; }

		internal string StripParentheticalSegments ( string url )
		{
			// Removes each "/(...)" segment, so "/app/(abc)/x" becomes "/app/x".
			Regex segmentPattern = new Regex ( "\\/\\([^)]+\\)" ) ;
			return segmentPattern . Replace ( url , string . Empty ) ;
		}

		/// <summary>
		/// Every "~/" in the path is replaced, not just the leading one.
		/// </summary>
		private string ExpandAppRelative ( string path ) { return path . Replace ( "~/" , this . GetApplicationRoot ( ) ) ; }

		private string EnsureTrailingSlash ( string path )
		{
			// An empty path stays empty rather than becoming "/", so an empty segment joins
			// without adding a stray slash.
			if ( ! path . EndsWith ( "/" ) && path != string . Empty )
				path += "/" ;
			return path ;
		}

		private string CombineWithBase ( string path , string basePath )
		{
			string prefix = string . Empty ;
			if ( this . IsRelative ( path ) )
				prefix = basePath ;
			return this . EnsureTrailingSlash ( prefix + path ) ;
		}

		private bool IsRelative ( string path ) { return ! IsAppRelative ( path ) && ! path . StartsWith ( "/" ) ; }

		private bool IsAppRelative ( string path ) { return path . StartsWith ( "~/" ) ; }
	}
}
