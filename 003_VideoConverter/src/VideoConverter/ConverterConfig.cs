/*
 * Keeps the converter's user settings in static fields and moves them to and from an INI file in
 * the user's app-data folder. The static constructor sets the defaults. Load points IniFile at the
 * file and reads each key from the OPTIONAL section, passing a default for each, then assigns the
 * values through the properties. Save writes the current values back under the same keys. The two
 * folder properties try to create their directory on every get and set, so callers may get back a
 * path that does not exist. Call Load before reading the properties if saved values are wanted.
 */
#region Imports

using System;
using System.IO;

using CommonUtility;

using Microsoft.VisualBasic.CompilerServices;


#endregion

namespace VideoConverter
{
    public static class ConverterConfig
    {
        #region Consts, Enums

        /// <summary>
        /// Set once, when the class is first used, from AppSettings values. Load and Save both
        /// point IniFile at this path before any read or write.
        /// </summary>
        private static readonly string sConfigFile = Path.Combine( AppSettings.UserAppDataPath , AppSettings.AppConfigFilename );

        #endregion

        #region Fields

        private static string msOutputDir;
        private static string msSnapShotDir;

        private static bool mbConfirmOnStop;
        private static bool mbConfirmOnDelete;
        private static bool mbPromptOnComplete;
        private static bool mbOpenOnComplete;

        private static bool mbUseProcessorsEnabled;
        /// <summary>
        /// Held as a float, but stored in the INI file as text. Load parses it and Save converts it
        /// back to a string.
        /// </summary>
        private static float mnUseProcessorsNum;

        private static string msConvertProFile;


        #endregion

        #region Prop

        /// <summary>
        /// Both the getter and the setter create the folder when it is missing. Permission and
        /// other system errors are recorded and then cleared at once through ProjectData, so none
        /// reach the caller. With the empty default, Directory.Exists("") is false and
        /// CreateDirectory("") throws ArgumentException, which is a SystemException, so it is
        /// swallowed here and the empty string is returned.
        /// </summary>
        public static string OutputDir
        {
            get
            {
                if ( !Directory.Exists( msOutputDir ) )
                {
                    try
                    {
                        Directory.CreateDirectory( msOutputDir );
                    }
                    catch ( UnauthorizedAccessException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                    catch ( SystemException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                }

                return msOutputDir;
            }
            set
            {
                msOutputDir = value;
                if ( !Directory.Exists( msOutputDir ) )
                {
                    try
                    {
                        Directory.CreateDirectory( msOutputDir );
                    }
                    catch ( UnauthorizedAccessException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                    catch ( SystemException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same create-on-access pattern as OutputDir. Errors are swallowed the same
        /// way, and the stored path is returned whether or not the folder exists.
        /// </summary>
        public static string SnapShotDir
        {
            get
            {
                if ( !Directory.Exists( msSnapShotDir ) )
                {
                    try
                    {
                        Directory.CreateDirectory( msSnapShotDir );
                    }
                    catch ( UnauthorizedAccessException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                    catch ( SystemException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                }

                return msSnapShotDir;
            }
            set
            {
                msSnapShotDir = value;
                if ( !Directory.Exists( msSnapShotDir ) )
                {
                    try
                    {
                        Directory.CreateDirectory( msSnapShotDir );
                    }
                    catch ( UnauthorizedAccessException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                    catch ( SystemException ex )
                    {
                        ProjectData.SetProjectError( ex );

                        ProjectData.ClearProjectError();
                    }
                }
            }
        }

        public static float UseProcessorsNum
        {
            get => mnUseProcessorsNum;
            set => mnUseProcessorsNum = value;
        }

        public static bool UseProcessorsEnabled
        {
            get => mbUseProcessorsEnabled;
            set => mbUseProcessorsEnabled = value;
        }


        public static bool ConfirmOnStop
        {
            get => mbConfirmOnStop;
            set => mbConfirmOnStop = value;
        }

        public static bool ConfirmOnDelete
        {
            get => mbConfirmOnDelete;
            set => mbConfirmOnDelete = value;
        }

        public static bool PromptOnComplete
        {
            get => mbPromptOnComplete;
            set => mbPromptOnComplete = value;
        }

        public static bool OpenOnComplete
        {
            get => mbOpenOnComplete;
            set => mbOpenOnComplete = value;
        }

        public static string ConvertProFile
        {
            get => msConvertProFile;
            set => msConvertProFile = value;
        }




        #endregion



        /// <summary>
        /// All four confirmation and completion flags start on, processor use is enabled with a
        /// count of 1, and every path starts empty until Load supplies one.
        /// </summary>
        static ConverterConfig ()
        {
            msOutputDir = "";
            msSnapShotDir = "";

            mbConfirmOnStop = true;
            mbConfirmOnDelete = true;
            mbPromptOnComplete = true;
            mbOpenOnComplete = true;

            mnUseProcessorsNum = 1f;
            mbUseProcessorsEnabled = true;

            msConvertProFile = "";

        }


        public static void Load()
        {
            IniFile.IniFilePath = sConfigFile;

            // If IniFile ends up with no path, Load returns early and every setting keeps its
            // constructor default.
            if ( string.IsNullOrEmpty( IniFile.IniFilePath ) )
            {
                return;
            }

            // Fallback root for both folders: the path from DriveProcessorcs.GetDriveFreeSpace,
            // then the company name, then the product name from ProjectInfoManger.AppInfo.
            string sAppDir = Path.Combine( DriveProcessorcs.GetDriveFreeSpace(), ProjectInfoManger.AppInfo.CompanyName, ProjectInfoManger.AppInfo.ProductName );

            // The setter already tries to create this folder. The block below tries again, this
            // time catching any Exception, not just the two types the setter catches.
            OutputDir = IniFile.Get( "OPTIONAL", "OUTPUT_DIR", Path.Combine( sAppDir, "OPTIONAL" ) );

            if ( !Directory.Exists( OutputDir ) )
            {
                try
                {
                    Directory.CreateDirectory( OutputDir );
                }
                catch ( Exception ex )
                {
                    ProjectData.SetProjectError( ex );
                    ProjectData.ClearProjectError();
                }
            }

            SnapShotDir = IniFile.Get( "OPTIONAL", "SNAPSHOT_DIR", Path.Combine( sAppDir, "SnapShot" ) );

            if ( !Directory.Exists( SnapShotDir ) )
            {
                try
                {
                    Directory.CreateDirectory( SnapShotDir );
                }
                catch ( Exception ex )
                {
                    ProjectData.SetProjectError( ex );
                    ProjectData.ClearProjectError();
                }
            }

            // The boolean keys default to true, matching the constructor defaults, so a missing
            // key changes nothing.
            ConfirmOnStop = IniFile.Get( "OPTIONAL", "CONFIRM_ON_STOP", true);
            ConfirmOnDelete = IniFile.Get( "OPTIONAL", "CONFIRM_ON_DELETE", true);
            PromptOnComplete = IniFile.Get( "OPTIONAL", "PROMPT" , true);
            OpenOnComplete = IniFile.Get( "OPTIONAL", "OPEN_IN_EXPLORER", true);

            UseProcessorsEnabled = IniFile.Get("OPTIONAL", "ENABLED", true );
            // The count is read as text with "1" as the default, and Conversions.ToSingle parses
            // it, so "2" becomes 2f. No try block surrounds this call, so a parse failure leaves
            // Load at this point. The flags above are already updated, but the profile path is
            // not.
            UseProcessorsNum = Conversions.ToSingle( IniFile.Get( "OPTIONAL",  "PROCESSORSNUM", "1" ) );

            ConvertProFile = IniFile.Get( "OPTIONAL", "PROFILE_PATH", "");

        }

        /// <summary>
        /// Writes every setting under the same section and keys that Load reads, so Save followed
        /// by Load gives back the same values. Reading OutputDir and SnapShotDir here runs their
        /// getters, which try to create the folders again.
        /// </summary>
        public static void Save()
        {
            IniFile.IniFilePath = sConfigFile;

            if ( string.IsNullOrEmpty( IniFile.IniFilePath ) )
            {
                return;
            }

            IniFile.Write( "OPTIONAL", "OUTPUT_DIR", OutputDir );
            IniFile.Write( "OPTIONAL", "SNAPSHOT_DIR", SnapShotDir);
            IniFile.Write( "OPTIONAL", "CONFIRM_ON_STOP", ConfirmOnStop);
            IniFile.Write( "OPTIONAL", "CONFIRM_ON_DELETE", ConfirmOnDelete);
            IniFile.Write( "OPTIONAL", "PROMPT", PromptOnComplete);
            IniFile.Write( "OPTIONAL", "OPEN_IN_EXPLORER", OpenOnComplete);
            IniFile.Write( "OPTIONAL", "ENABLED", UseProcessorsEnabled );
            // Written as a string so that Load's Conversions.ToSingle call can parse it back into
            // a float.
            IniFile.Write( "OPTIONAL", "PROCESSORSNUM", Convert.ToString( UseProcessorsNum) );
            IniFile.Write( "OPTIONAL", "PROFILE_PATH" , ConvertProFile );
        }



    }
}
