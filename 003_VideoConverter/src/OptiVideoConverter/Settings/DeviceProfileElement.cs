using System.Configuration;

namespace OptiVideoConverter.Settings
{
    /// <summary>
    /// Represents single device profile.
    /// </summary>
    public class DeviceProfileElement : ConfigurationElement
    {
        /// <summary>
        /// Gets profile name.
        /// </summary>
        [ConfigurationProperty("name",
            DefaultValue = null,
            IsRequired = true, IsKey = true)]
        public string Name
        {
            // As the key, the name identifies the profile within its collection. A missing name
            // fails when the configuration loads.
            get
            {
                var profileName = (string)this["name"];

                return profileName;
            }
        }

        /// <summary>
        /// Gets profile title to show in User Interfaces.
        /// </summary>
        [ConfigurationProperty("title",
            DefaultValue = null,
            IsRequired = true)]
        public string Title
        {
            // This is required, so a profile without a title fails when the configuration loads.
            get
            {
                var title = (string)this["title"];

                return title;
            }
        }

        /// <summary>
        /// Gets profile files mask.
        /// </summary>
        [ConfigurationProperty("mask",
            DefaultValue = null,
            IsRequired = false)]
        public string Mask
        {
            // This is optional with a null default, so callers must handle null when no mask is
            // given.
            get
            {
                var mask = (string)this["mask"];

                return mask;
            }
        }

        /// <summary>
        /// Gets profile parameters to static x264 encoder.
        /// </summary>
        [ConfigurationProperty("parametersX264",
            DefaultValue = null,
            IsRequired = true)]
        public string ParametersX264
        {
            // This is required, so a missing parametersX264 attribute makes the configuration load
            // fail.
            get
            {
                var parametersX264 = (string)this["parametersX264"];

                return parametersX264;
            }
        }

        #region XVID params
        /// <summary>
        /// Gets profile parameters to static xvid encoder.
        /// </summary>
        [ConfigurationProperty("parametersXvid",
                DefaultValue = null,
                IsRequired = true)]
        public string ParametersXvid
        {
            // This is required, like the x264 parameters, even though it sits in its own region.
            get
            {
                var parametersXvid = (string)this["parametersXvid"];

                return parametersXvid;
            }
        }
        #endregion

        /// <summary>
        /// Gets profile parameters to ffmpeg decoder.
        /// </summary>
        [ConfigurationProperty("parametersDecode",
            DefaultValue = null,
            IsRequired = true)]
        public string ParametersDecode
        {
            // This is required, so the decoder parameters must be present in every profile.
            get
            {
                var parametersDecode = (string)this["parametersDecode"];

                return parametersDecode;
            }
        }

        /// <summary>
        /// Gets profile parameters to ffmpeg encoder.
        /// </summary>
        [ConfigurationProperty("parametersEncode",
            DefaultValue = null,
            IsRequired = true)]
        public string ParametersEncode
        {
            // This is required, so the encoder parameters must be present in every profile.
            get
            {
                var parametersEncode = (string)this["parametersEncode"];

                return parametersEncode;
            }
        }

        /// <summary>
        /// Gets profile parameters to mkvmerge.
        /// </summary>
        [ConfigurationProperty("parametersMerge",
            DefaultValue = null,
            IsRequired = true)]
        public string ParametersMerge
        {
            // This is required, so the merge parameters must be present in every profile.
            get
            {
                var parametersMerge = (string)this["parametersMerge"];

                return parametersMerge;
            }
        }

        /// <summary>
        /// Gets profile parameters to mediainfo.
        /// </summary>
        [ConfigurationProperty("parametersInfo",
            DefaultValue = null,
            IsRequired = false)]
        public string ParametersInfo
        {
            // This is optional, so the value is null when the attribute is absent.
            get
            {
                var parametersInfo = (string)this["parametersInfo"];

                return parametersInfo;
            }
        }

        /// <summary>
        /// Gets a value indicating whether raw extension should be applied to
        /// source file.
        /// </summary>
        [ConfigurationProperty("rawExtension",
            DefaultValue = false,
            IsRequired = false)]
        public bool RawExtension
        {
            // The cast is safe without the attribute because its default is false.
            get
            {
                var rawExtension = (bool)this["rawExtension"];

                return rawExtension;
            }
        }

        /// <summary>
        /// Gets a value indicating whether third pass for x264 is required.
        /// </summary>
        [ConfigurationProperty("doX264ThirdPass",
            DefaultValue = false,
            IsRequired = false)]
        public bool DoX264ThirdPass
        {
            // This is false by default, so a third x264 pass happens only when a profile sets it.
            get
            {
                var doX264ThirdPass = (bool)this["doX264ThirdPass"];

                return doX264ThirdPass;
            }
        }

        /// <summary>
        /// Gets a value indicating whether first and second passes can be merged.
        /// </summary>
        [ConfigurationProperty("allowMergingPasses",
            DefaultValue = true,
            IsRequired = false)]
        public bool AllowMergingPasses
        {
            // This defaults to true, so a profile must set it to false explicitly to keep the
            // passes apart.
            get
            {
                var allowMergingPasses = (bool)this["allowMergingPasses"];

                return allowMergingPasses;
            }
        }

        /// <summary>
        /// Gets a value indicating whether second pass is required.
        /// </summary>
        [ConfigurationProperty("doSecondPass",
            DefaultValue = true,
            IsRequired = false)]
        public bool DoSecondPass
        {
            // This defaults to true, so a profile must set it to false explicitly to skip the
            // second pass.
            get
            {
                var doSecondPass = (bool)this["doSecondPass"];

                return doSecondPass;
            }
        }

        /// <summary>
        /// Gets a value indicating whether profile can be used for file/folder
        /// conversion.
        /// </summary>
        [ConfigurationProperty("isHidden",
            DefaultValue = false,
            IsRequired = false)]
        public bool IsHidden
        {
            // The value is true when the attribute is set to true and false otherwise, since the
            // default is false.
            get
            {
                var isFolder = (bool)this["isHidden"];

                return isFolder;
            }
        }

        /// <summary>
        /// Gets a value indicating whether this device supports external subtitles
        /// </summary>
        [ConfigurationProperty("hasExternalSubtitles",
            DefaultValue = false,
            IsRequired = false)]
        public bool HasExternalSubtitles
        {
            // This defaults to false, so profiles without the attribute are treated as having no
            // external subtitles.
            get
            {
                var hasExternalSubtitles = (bool)this["hasExternalSubtitles"];

                return hasExternalSubtitles;
            }
        }

        /// <summary>
        /// Gets the preferred audio channel count
        /// </summary>
        [ConfigurationProperty("audioMaximumChannels",
            DefaultValue = 2,
            IsRequired = false)]
        public int AudioMaximumChannels
        {
            // This defaults to 2 when absent, so the cast never meets null.
            get
            {
                var audioMaximumChannels = (int)this["audioMaximumChannels"];

                return audioMaximumChannels;
            }
        }

        /// <summary>
        /// Gets default video width
        /// </summary>
        [ConfigurationProperty("defaultVideoWidth",
            DefaultValue = 1280,
            IsRequired = false)]
        public int DefaultVideoWidth
        {
            // This defaults to 1280 when absent, so the cast never meets null.
            get
            {
                var defaultVideoWidth = (int)this["defaultVideoWidth"];

                return defaultVideoWidth;
            }
        }

        /// <summary>
        /// Gets de-interlace settings
        /// </summary>
        [ConfigurationProperty("deinterlace",
            DefaultValue = null,
            IsRequired = false)]
        public string Deinterlace
        {
            // This is optional with a null default, so callers must handle a missing setting.
            get
            {
                var deinterlace = (string)this["deinterlace"];

                return deinterlace;
            }
        }
        
        /// <summary>
        /// Gets crop settings
        /// </summary>
        [ConfigurationProperty("crop",
            DefaultValue = "off",
            IsRequired = false)]
        public string Crop
        {
            // Unlike the other filter strings, this never defaults to null. When absent it is
            // "off".
            get
            {
                var crop = (string)this["crop"];

                return crop;
            }
        }

        /// <summary>
        /// Gets de-noise settings
        /// </summary>
        [ConfigurationProperty("denoise",
            DefaultValue = null,
            IsRequired = false)]
        public string Denoise
        {
            // This is optional with a null default, so callers must handle a missing setting.
            get
            {
                var denoise = (string)this["denoise"];

                return denoise;
            }
        }

        /// <summary>
        /// Gets pixel ratio
        /// </summary>
        [ConfigurationProperty("pixelRatio",
            DefaultValue = null,
            IsRequired = false)]
        public string PixelRatio
        {
            // The value is returned as raw text and is not parsed here. It is null when absent.
            get
            {
                var pixelRatio = (string)this["pixelRatio"];

                return pixelRatio;
            }
        }

        /// <summary>
        /// Gets pixel ratio (Min)
        /// </summary>
        [ConfigurationProperty("pixelRatioMin",
            DefaultValue = null,
            IsRequired = false)]
        public string PixelRatioMin
        {
            // The value is returned as raw text and is not parsed here. It is null when absent.
            get
            {
                var pixelRatioMin = (string)this["pixelRatioMin"];

                return pixelRatioMin;
            }
        }
    }
}
