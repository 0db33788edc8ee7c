// Stand-in for the outside RalmeNo.GCommon.Contract libraries: the account-manager and single-sign-on contracts the page uses.
using System.Collections.Generic;

namespace RalmeNo.GCommon.Contract.AccountManager.Object
{
    public enum PermissionScope
    {
        SiteCollection
    }

    public class PermissionDto
    {
        public string Id { get; set; }
        public PermissionScope Scope { get; set; }
        public List<string> PermissionLevels { get; set; }
    }

    public class AccountMappingDto
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public List<PermissionDto> Permissions { get; set; }
        public string Description { get; set; }
    }

    public class AccountDto
    {
        public AccountMappingDto AccountMapping { get; set; }
    }
}

namespace RalmeNo.GCommon.Contract.AccountManager
{
    using RalmeNo.GCommon.Contract.AccountManager.Object;

    public interface IMAccountManagerService
    {
        void AddAccount(AccountDto account);
    }
}

namespace RalmeNo.GCommon.Contract.Server.SingleSignOn.Object
{
    public class CertificateDetailDto
    {
        public string Subject { get; set; }
    }

    public class ClaimTypeMappingDto
    {
        public string ClaimName { get; set; }
        public string ClaimType { get; set; }
        public string ClaimValue { get; set; }
    }

    public class SingleSignOnSettingDto
    {
        public string Issuer { get; set; }
        public string AudienceUri { get; set; }
        public CertificateDetailDto SignedCertificate { get; set; }
        public string Realm { get; set; }
        public string Name { get; set; }
        public List<ClaimTypeMappingDto> ClaimTypeMappings { get; set; }
    }
}

namespace RalmeNo.GCommon.Contract.Server.SingleSignOn
{
    using RalmeNo.GCommon.Contract.Server.SingleSignOn.Object;

    public interface IMSingleSignOnService
    {
        void ProcessSTSMetadata(string metadataAddress);
        void CreateSSOSetting(SingleSignOnSettingDto setting);
    }
}
