/*
 * Stores and reads one user's provider-approval-queue rules in paq_custom_rules, and lists the
 * documents, images, reports and templates those rules can name. Every method opens its own
 * DatabaseClient on InstanceMgr.ProcessInstance and disposes it before returning, so no connection
 * is held between calls. Enterprise, practice and user ids are fixed when the object is built and
 * scope Add, Delete, IsTemplateSetUsed and GetTemplates, while GetRules takes its scope as
 * arguments. Rule fields are kept as strings in the table and go through PAQEnumConverter on both
 * read and write. The bool returned by IsTemplateSetUsed fits the flag GetTemplates takes to
 * choose between the practice's template sets and all templates.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    public class CustomRulesDataAccess : ICustomRulesDataAccess
    {
        /// <summary>
        /// Scope for writes and template-set lookups; only the constructors assign these three
        /// fields, so they keep the same values for the object's lifetime.
        /// </summary>
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        /// <summary>
        /// Copies the ids from the environment cache at construction, so a later change to
        /// CurrentEnv does not reach an instance that already exists.
        /// </summary>
        public CustomRulesDataAccess()
        {
            m_enterpriseId = GalraNo.EMR.Cache.CurrentEnv.enterprise_id;
            m_practiceId = GalraNo.EMR.Cache.CurrentEnv.practice_id;
            m_userId = GalraNo.EMR.Cache.CurrentEnv.user_id;
        }

        /// <summary>
        /// Ids are stored as given, with no checks; a null here is passed straight into the SQL
        /// parameters later.
        /// </summary>
        public CustomRulesDataAccess( string enterpriseId, string practiceId, string userId )
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;
        }

        /// <summary>
        /// Scoped by the arguments, not the instance fields, so it can read rules for any practice
        /// and user. With no ORDER BY, rules come back in whatever order the database returns, and
        /// an empty list is returned when nothing matches.
        /// </summary>
        public IEnumerable<CustomRule> GetRules( string practiceId, int userId )
        {
            var rules = new List<CustomRule>();
            var sql = "SELECT event_type, item_type, action_type, encounter_type, item_desc, action_desc " +
                      "FROM paq_custom_rules " +
                      "WHERE practice_id = @practice_id " +
                      "AND user_id = @user_id ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client,
                                                        new SmartParam( "@practice_id", practiceId ),
                                                        new SmartParam( "@user_id", userId ) ) )
            {
                foreach ( var row in dataTable )
                {
                    var rule = new CustomRule();
                    // Each enum column is stored as text and mapped back through PAQEnumConverter;
                    // item_desc and action_desc are copied as plain strings.
                    rule.EventType = PAQEnumConverter.ToEventType( row["event_type"].GetString() );
                    rule.ItemType = PAQEnumConverter.ToItemType( row["item_type"].GetString() );
                    rule.ActionType = PAQEnumConverter.ToActionType( row["action_type"].GetString() );
                    rule.EncounterType = PAQEnumConverter.ToEncounterType( row["encounter_type"].GetString() );
                    rule.ItemDesc = row["item_desc"].GetString();
                    rule.ActionDesc = row["action_desc"].GetString();
                    rules.Add( rule );
                }
            }

            return rules;
        }

        /// <summary>
        /// The practice and user come from the instance, not from the rule. unique_id and both
        /// timestamps are made by the database server. Nothing checks for an existing equal rule,
        /// so adding the same rule twice leaves two rows.
        /// </summary>
        public void Add( CustomRule rule )
        {
            var sql = "INSERT INTO paq_custom_rules " +
                      "(unique_id, practice_id, user_id, event_type, item_type, item_desc, action_type, action_desc, encounter_type, created_by, modified_by, create_timestamp, modify_timestamp) " +
                      "VALUES (newid(), @practice_id, @user_id, @event_type, @item_type, @item_desc, @action_type, @action_desc, @encounter_type, @created_by, @modified_by, getdate(), getdate()) ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            {
                client.ExecuteNonQuery( sql,
                                        new SmartParam( "@practice_id", m_practiceId ),
                                        new SmartParam( "@user_id", m_userId ),
                                        new SmartParam( "@event_type", PAQEnumConverter.ToString( rule.EventType ) ),
                                        new SmartParam( "@item_type", PAQEnumConverter.ToString( rule.ItemType, true ) ),
                                        new SmartParam( "@item_desc", rule.ItemDesc ),
                                        new SmartParam( "@action_type", PAQEnumConverter.ToString( rule.ActionType ) ),
                                        new SmartParam( "@action_desc", rule.ActionDesc ),
                                        new SmartParam( "@encounter_type", PAQEnumConverter.ToString( rule.EncounterType ) ),
                                        new SmartParam( "@created_by", m_userId ),
                                        new SmartParam( "@modified_by", m_userId ) );
            }
        }

        /// <summary>
        /// Removes every rule for the instance's practice and user in one statement. Since Add
        /// never updates a row, replacing a user's rule set means calling Delete and then Add for
        /// each rule.
        /// </summary>
        public void Delete()
        {
            var sql = "DELETE FROM paq_custom_rules " +
                      "WHERE practice_id = @practice_id " +
                      "AND user_id = @user_id ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            {
                client.ExecuteNonQuery( sql,
                                        new SmartParam( "@practice_id", m_practiceId ),
                                        new SmartParam( "@user_id", m_userId ) );
            }
        }

        /// <summary>
        /// Returns perm_pos from the first matching non-deleted security item of type 'D', or 0
        /// when none matches. If several rows share the description, the one used depends on
        /// database order, because the query has no ORDER BY.
        /// </summary>
        public int GetDocumentSecurityLevel( string documentName )
        {
            var sql = "SELECT perm_pos FROM security_items WHERE description = @description AND item_type = 'D' AND delete_ind = 'N' ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client, new SmartParam( "@description", documentName ) ) )
            {
                if ( dataTable.Count > 0 )
                    return dataTable[0]["perm_pos"].GetInt32Safe();
            }

            return 0;
        }

        /// <summary>
        /// Names of non-deleted documents, sorted. The query has no DISTINCT, unlike the image and
        /// report lists, so a repeated name appears more than once.
        /// </summary>
        public IEnumerable<string> GetDocumentNames()
        {
            var documents = new List<string>();
            var sql = "SELECT document_name FROM document_mstr WHERE delete_ind = 'N' ORDER BY document_name ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client ) )
            {
                foreach ( var row in dataTable )
                {
                    var document = row["document_name"].GetString();
                    documents.Add( document );
                }
            }

            return documents;
        }

        public IEnumerable<string> GetImageNames()
        {
            var images = new List<string>();
            // DISTINCT collapses descriptions shared by several image rows, and only rows flagged
            // for EMR use are kept.
            var sql = "SELECT DISTINCT description FROM user_image_desc_mstr WHERE delete_ind = 'N' AND emr_ind = 'Y' ORDER BY description ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client ) )
            {
                foreach ( var row in dataTable )
                {
                    var image = row["description"].GetString();
                    images.Add( image );
                }
            }

            return images;
        }

        public IEnumerable<string> GetReportNames()
        {
            var reports = new List<string>();
            // Only report types 'D' and 'V' are listed; this query has no delete_ind filter,
            // unlike the document and image lists.
            var sql = "SELECT DISTINCT rpt_name FROM reports WHERE rpt_type = 'D' OR rpt_type = 'V' ORDER BY rpt_name ";
            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client ) )
            {
                foreach ( var row in dataTable )
                {
                    var report = row["rpt_name"].GetString();
                    reports.Add( report );
                }
            }

            return reports;
        }

        /// <summary>
        /// Returns null when the name is not found. Unlike GetTemplates, there is no
        /// source_template filter, so this can find templates that the list omits. ViewAllowed
        /// always starts false and is left for the caller to set.
        /// </summary>
        public TemplateData GetTemplate( string templateName )
        {
            var sql = "SELECT t.perm_pos, t.template_display_name " +
                      "FROM templates t " +
                      "WHERE template_name = @template_name ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql.ToString(), client, new SmartParam( "@template_name", templateName ) ) )
            {
                if ( dataTable.Count > 0 )
                {
                    var name = dataTable[0]["template_display_name"].GetString();
                    if ( string.IsNullOrEmpty( name ) )
                        name = FormatTemplateName( templateName );

                    TemplateData templateData = new TemplateData { ViewAllowed = false, PermPos = dataTable[0]["perm_pos"].GetInt32Safe(), TemplateName = templateName, DisplayName = name };
                    return templateData;
                }
            }

            return null;
        }

        public IEnumerable<TemplateData> GetTemplates( bool isTemplateSetUsed )
        {
            var templates = new List<TemplateData>();
            var sql = string.Empty;
            var parameters = new List<SmartParam>();

            // With template sets in use, only templates in a set linked to this enterprise and
            // practice are returned; otherwise every top-level demographics or medical_records
            // template is.
            if ( isTemplateSetUsed )
            {
                parameters.Add( new SmartParam( "@enterprise_id", m_enterpriseId ) );
                parameters.Add( new SmartParam( "@practice_id", m_practiceId ) );
                var subQuery = "WHERE set_id IN (SELECT DISTINCT set_id FROM template_set_practice WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id) ";
                sql = string.Format( "SELECT t.perm_pos, t.template_display_name, t.template_name " +
                                     "FROM templates t " +
                                     "WHERE t.source_template is NULL " +
                                     "AND t.template_type IN ('demographics', 'medical_records') " +
                                     "AND t.template_id IN (SELECT DISTINCT template_id FROM template_set_template {0} ) ", subQuery );
            }
            else
            {
                // This branch adds no parameters, so parameters.ToArray() below passes an empty
                // array.
                sql = "SELECT t.perm_pos, t.template_display_name, t.template_name " +
                      "FROM templates t " +
                      "WHERE source_template IS NULL " +
                      "AND t.template_type IN ('demographics', 'medical_records') ";
            }

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            using ( var dataTable = new SmartDataTable( sql, client, parameters.ToArray() ) )
            {
                foreach ( SmartRow dr in dataTable )
                {
                    var templateName = dr["template_name"].GetString();
                    var displayName = dr["template_display_name"].GetString();

                    // Same fallback as GetTemplate: "chief_complaint" with no display name is
                    // shown as "Chief Complaint".
                    if ( string.IsNullOrEmpty( displayName ) )
                        displayName = FormatTemplateName( templateName );

                    templates.Add( new TemplateData { ViewAllowed = false, PermPos = dr["perm_pos"].GetInt32Safe(), TemplateName = templateName, DisplayName = displayName } );
                }
            }

            return templates;
        }

        /// <summary>
        /// True when at least one template_set_practice row exists for the instance's enterprise
        /// and practice.
        /// </summary>
        public bool IsTemplateSetUsed()
        {
            var sql = "SELECT COUNT(*) " +
                      "FROM template_set_practice " +
                      "WHERE enterprise_id = @enterprise_id " +
                      "AND practice_id = @practice_id ";

            using ( var client = new DatabaseClient( InstanceMgr.ProcessInstance ) )
            {
                int count = client.ExecuteSmartValue( sql,
                                                      new SmartParam( "@enterprise_id", m_enterpriseId ),
                                                      new SmartParam( "@practice_id", m_practiceId ) ).GetInt32();
                return count > 0;
            }
        }

        /// <summary>
        /// Turns underscores into spaces and upper-cases the first letter after each underscore and
        /// at the start, leaving other letters as they are. Trace "_chief__complaint_": " Chief
        /// Complaint " before trimming, "Chief  Complaint" after. An empty string gives an empty
        /// result, and a null argument throws at template.Length.
        /// </summary>
        public static string FormatTemplateName( string template )
        {
            System.Text.StringBuilder display = new System.Text.StringBuilder();
            bool startOfWord = true;

            for ( int i = 0; i < template.Length; i++ )
            {
                if ( template[i] == '_' )
                {
                    display.Append( ' ' );
                    startOfWord = true;
                }
                else if ( startOfWord )
                {
                    // ToUpper uses the current culture, so the capital letter can depend on the
                    // machine's locale settings.
                    display.Append( template[i].ToString().ToUpper() );
                    startOfWord = false;
                }
                else
                {
                    display.Append( template[i] );
                }
            }

            // Trim only strips the spaces made from leading and trailing underscores; inner runs
            // such as the double space in the trace above remain.
            return display.ToString().Trim();
        }
    }
}
