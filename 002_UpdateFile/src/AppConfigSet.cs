/*
 * Defines the update settings that are stored as XML or JSON. AppConfigSet is the root and holds
 * one Update block plus two flags. Update holds client-wide switches and a list of UpdateInfo
 * entries, each with its own copy of several of those switches. XmlSerializer uses the public
 * members and the XmlElement names. DataContractSerializer and DataContractJsonSerializer use only
 * the [DataMember] members, under their property names. Each constructor sets defaults, so a
 * freshly built object is fully populated before it is written.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Xml;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System;
namespace UpdateFile
{
    /// <summary>
    /// [Serializable] covers binary formatters, and [DataContract] means only [DataMember] members
    /// reach data-contract output.
    /// </summary>
    [Serializable]
    [DataContract]
    public class AppConfigSet
    {
        /// <summary>
        /// DataContractSerializer does not call constructors when it reads, so a member missing
        /// from the input comes back as false or null rather than these defaults. XmlSerializer
        /// runs this constructor first, so missing elements keep the defaults.
        /// </summary>
        public AppConfigSet()
        {
            // VUpdate starts non-null, so callers can read VUpdate.UpdateItem on a new instance
            // without a null check.
            VUpdate = new AppConfigSet.Update();
            VisEnabledClientXmloptimization = true;
            VisEnabledOldVersionUse = true;
        }

        /// <summary>
        /// Under XmlSerializer this element is named after the property, VUpdate, because the
        /// XmlRoot on Update applies only when Update itself is the document root.
        /// </summary>
        [DataMember]
        public AppConfigSet.Update VUpdate { get; set; }

        [DataMember]
        public bool VisEnabledClientXmloptimization { get; set; }

        [DataMember]
        public bool VisEnabledOldVersionUse { get; set; }

        /// <summary>
        /// The list member already fixes the item type statically; the KnownType attribute also
        /// declares UpdateInfo to the data-contract serializers.
        /// </summary>
        [KnownType(typeof(Update.UpdateInfo))]
        [XmlRoot(ElementName = "Update")]
        [DataContract]
        [Serializable]
        public class Update
        {
            /// <summary>
            /// Some of these defaults differ from UpdateInfo's for members of the same name. For
            /// example, IsClientBak is false here and true there, and IsKillClientRunPro is false
            /// here and true there.
            /// </summary>
            public Update()
            {
                this.UpdateFile = "http://3.jsp";
                RunFileName = "xxxxx.exe";
                // This is a float, so it can hold a value like 1.1 but not a dotted four-part
                // version such as the UpdateVersion string below.
                UpdateSetConfigVersion = 1.1f;
                UpdateFileDownUrl = "http://3.jsp";
                IsAllowUpdate = true;
                UpdateVersion = "1.0.0.1";
                IsClientBak = false;
                IsKillClientRunPro = false;
                IsShowUpdateDialog = false;
                IsShowUpdateDescription = false;
                UpdateDescription = "这个版本进行了以下几点更新：程序框架优化、更新客户端相关配置增加、提示消息框优化";
                IsSucceedShowDialog = false;
                IsRunFile = true;
                IsDeleteUpdateFile = true;
                // UpdateItem starts empty rather than null. Its XmlElement("103") makes
                // XmlSerializer write each entry as a repeated 103 element directly inside Update,
                // with no wrapper element, so the UpdateInfo XmlRoot name is not used there.
                UpdateItem = new List<UpdateInfo>();
            }

            /// <summary>
            /// These numeric element names are what is stored in existing XML files, so renaming
            /// one stops older files from filling that member.
            /// </summary>
            [XmlElement("101")]
            [DataMember]
            public float UpdateSetConfigVersion { get; set; }

            [XmlElement("102")]
            [DataMember]
            public string UpdateFileDownUrl { get; set; }


            /// <summary>
            /// Members without XmlElement are written under their property names by XmlSerializer.
            /// </summary>
            [DataMember]
            public bool IsAllowUpdate { get; set; }

            [DataMember]
            public string UpdateVersion { get; set; }

            [DataMember]
            public bool IsClientBak { get; set; }

            [DataMember]
            public bool IsKillClientRunPro { get; set; }

            [DataMember]
            public string UpdateFile { get; set; }


            [DataMember]
            public bool IsShowUpdateDialog { get; set; }

            [DataMember]
            public bool IsShowUpdateDescription { get; set; }

            [DataMember]
            public string UpdateDescription { get; set; }

            [DataMember]
            public bool IsSucceedShowDialog { get; set; }

            [DataMember]
            public bool IsRunFile { get; set; }

            [DataMember]
            public string RunFileName { get; set; }

            [DataMember]
            public bool IsDeleteUpdateFile { get; set; }


            /// <summary>
            /// 103
            /// </summary>
            [DataMember]
            [XmlElement("103")]
            public List<UpdateInfo> UpdateItem;

            #region UpdateInfo
            /// <summary>
            /// 2001 names the element only when an UpdateInfo is serialized on its own as the root.
            /// </summary>
            [XmlRoot(ElementName = "2001")]
            [DataContract]
            [Serializable]
            public class UpdateInfo
            {
                /// <summary>
                /// Several of these members share names with members of Update but have separate
                /// values and their own defaults.
                /// </summary>
                public UpdateInfo()
                {
                    // This defaults to true, while Update.IsClientBak defaults to false.
                    this.IsClientBak = true;
                    IsEnablde = true;
                    // Minimum and maximum both default to 0.01, so a new entry spans a single
                    // value until they are set.
                    UpdateMiniVersion = 0.01f;
                    UpdateMaxVersion = 0.01f;
                    UpdateType = 0;
                    IsShowForm = true;
                    IsShowInfo = false;
                    IsShowInfoYesNo = false;
                    IsShowInfoContent = "更新会自动关闭该程序，是否继续执行?";
                    IsShowInfoUrlOrRun = "ProcessInfo";
                    IsEnabldeUrlOrRunApp = false;
                    IsEnabldeUrlOrRunAppAddress = "ProcessInfo";
                    IsEnabledYesNoMsgbox = true;
                    IsEnabledYesNoMsgbox_CustomTitle = false;
                    IsEnabledYesNoMsgbox_CustomTitleContent = "";
                    IsShowUpdateDescription = true;
                    UpdateDescription = "Update description";
                    IsClientBak_AllowSubDirFileBak = true;
                    IsClientBak_BakFilterEnbaled = false;
                    IsClientBak_BakCloseDefaultFilter = false;
                    IsClientBak_BakFilterDirOrFile = "";
                    IsClientBak_BakOnlyBakCutsomDirFile = false;
                    IsClientBak_BakOnlyBakCutsomDirFileContext = "";
                    IsKillClientRunPro = true;
                    IsKillClientRunPro_AllSubDir = true;
                    // This is a relative path ending in .cab, paired with UpdateFileIsCompression
                    // set to true below.
                    this.UpdateFile = "update/update_1.0.0.1_1.0.0.2.cab";
                    this.UpdateFileIsCompression = true;
                    IsSucceedShowDialog = true;
                    IsSucceedShowDialog_Custom = false;
                    IsSucceedShowDialog_Content = "更新完成，是否运行程序?";
                    IsRunFile = true;
                    IsRunFile_IsEnalbedAge = false;
                    IsRunFile_IsEnalbedAgeContent = "";
                    RunFileName = "xxxxx.exe";
                    IsDeleteUpdateFile = true;
                    // Description starts empty and, because of XmlIgnore, is never written to or
                    // read from the XML form.
                    Description = "";
                }



                /// <summary>
                /// A suffix such as 001 or 002 appended to a parent number, as in 206001 or 209004,
                /// groups that element with the setting of the parent number.
                /// </summary>
                [XmlElement("201")]
                [DataMember]
                public bool IsEnablde { get; set; }

                [XmlElement("202")]
                [DataMember]
                public float UpdateMiniVersion { get; set; }

                [XmlElement("203")]
                [DataMember]
                public float UpdateMaxVersion { get; set; }

                /// <summary>
                /// This is an int with default 0; no other values are defined in this type.
                /// </summary>
                [XmlElement("204")]
                [DataMember]
                public int UpdateType { get; set; }

                [XmlElement("205")]
                [DataMember]
                public bool IsShowForm { get; set; }

                [XmlElement("206")]
                [DataMember]
                public bool IsEnabledYesNoMsgbox { get; set; }

                /// <summary>
                /// These two are read together. The string holds the title text, and the bool flags
                /// whether a custom title is used; the content defaults to an empty string.
                /// </summary>
                [XmlElement("206001")]
                [DataMember]
                public bool IsEnabledYesNoMsgbox_CustomTitle { get; set; }

                [XmlElement("206002")]
                [DataMember]
                public string IsEnabledYesNoMsgbox_CustomTitleContent { get; set; }

                [XmlElement("207")]
                [DataMember]
                public bool IsShowUpdateDescription { get; set; }

                [XmlElement("208")]
                [DataMember]
                public string UpdateDescription { get; set; }

                /// <summary>
                /// Sub-options 209001 to 209006 follow; the two string members default to empty.
                /// </summary>
                [XmlElement("209")]
                [DataMember]
                public bool IsClientBak { get; set; }

                [XmlElement("209001")]
                [DataMember]
                public bool IsClientBak_AllowSubDirFileBak { get; set; }

                [XmlElement("209002")]
                [DataMember]
                public bool IsClientBak_BakFilterEnbaled { get; set; }

                [XmlElement("209003")]
                [DataMember]
                public bool IsClientBak_BakCloseDefaultFilter { get; set; }

                [XmlElement("209004")]
                [DataMember]
                public string IsClientBak_BakFilterDirOrFile { get; set; }

                [XmlElement("209005")]
                [DataMember]
                public bool IsClientBak_BakOnlyBakCutsomDirFile { get; set; }

                [XmlElement("209006")]
                [DataMember]
                public string IsClientBak_BakOnlyBakCutsomDirFileContext { get; set; }

                [XmlElement("210")]
                [DataMember]
                public bool IsKillClientRunPro { get; set; }

                /// <summary>
                /// This element is numbered 2101, not in the six-digit style the other sub-options
                /// use.
                /// </summary>
                [XmlElement("2101")]
                [DataMember]
                public bool IsKillClientRunPro_AllSubDir { get; set; }

                [XmlElement("211")]
                [DataMember]
                public string UpdateFile { get; set; }

                [XmlElement("211001")]
                [DataMember]
                public bool UpdateFileIsCompression { get; set; }

                [XmlElement("212")]
                [DataMember]
                public bool IsSucceedShowDialog { get; set; }

                [XmlElement("212001")]
                [DataMember]
                public bool IsSucceedShowDialog_Custom { get; set; }

                [XmlElement("212002")]
                [DataMember]
                public string IsSucceedShowDialog_Content { get; set; }

                [XmlElement("213")]
                [DataMember]
                public bool IsRunFile { get; set; }

                /// <summary>
                /// Numbered 214001 and 214002 but declared before 214. XmlSerializer writes
                /// elements in declaration order, while the data-contract serializers write members
                /// in alphabetical order of their names.
                /// </summary>
                [XmlElement("214001")]
                [DataMember]
                public bool IsRunFile_IsEnalbedAge { get; set; }

                [XmlElement("214002")]
                [DataMember]
                public string IsRunFile_IsEnalbedAgeContent { get; set; }

                /// <summary>
                /// RunFileName is element 214, the parent number of the two IsRunFile_ sub-options
                /// above.
                /// </summary>
                [XmlElement("214")]
                [DataMember]
                public string RunFileName { get; set; }

                [XmlElement("215")]
                [DataMember]
                public bool IsDeleteUpdateFile { get; set; }

                [XmlElement("216")]
                [DataMember]
                public bool IsShowInfo { get; set; }

                [XmlElement("217")]
                [DataMember]
                public bool IsShowInfoYesNo { get; set; }

                [XmlElement("218")]
                [DataMember]
                public string IsShowInfoContent { get; set; }

                [XmlElement("219")]
                [DataMember]
                public string IsShowInfoUrlOrRun { get; set; }

                [XmlElement("220")]
                [DataMember]
                public bool IsEnabldeUrlOrRunApp { get; set; }

                [XmlElement("221")]
                [DataMember]
                public string IsEnabldeUrlOrRunAppAddress { get; set; }

                /// <summary>
                /// [DataMember] keeps this in data-contract and JSON output even though XmlIgnore
                /// drops it from XML.
                /// </summary>
                [DataMember]
                [XmlIgnore]
                public string Description { get; set; }
            }
            #endregion
        }
    }
}
