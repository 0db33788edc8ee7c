// Stand-in for the outside RalmeNo.Common.Wcf library: hands out in-process account-manager and single-sign-on services.
using System;
using System.Collections.Generic;
using System.Linq;
using RalmeNo.GCommon.Contract.AccountManager;
using RalmeNo.GCommon.Contract.AccountManager.Object;
using RalmeNo.GCommon.Contract.Server.SingleSignOn;
using RalmeNo.GCommon.Contract.Server.SingleSignOn.Object;

namespace RalmeNo.Common.Wcf
{
    public static class DependencyInjectionInstanceProvider
    {
        private static readonly AccountManagerService accounts = new AccountManagerService();
        private static readonly SingleSignOnService singleSignOn = new SingleSignOnService();

        public static object GetService(string name)
        {
            switch (name)
            {
                case "RalmeNo.ControlPanel.Service.AccountManagerService": return accounts;
                case "RalmeNo.Common.SingleSignOn.SingleSignOnService": return singleSignOn;
                default: return null;
            }
        }

        private class AccountManagerService : IMAccountManagerService
        {
            private readonly List<AccountDto> added = new List<AccountDto>();

            public void AddAccount(AccountDto account)
            {
                lock (added)
                {
                    added.Add(account);
                    AccountMappingDto m = account.AccountMapping;
                    Console.Error.WriteLine("AccountManager: added account {0} ({1}), {2} permission(s) [{3}], accounts kept: {4}",
                        m.Name, m.Description, m.Permissions == null ? 0 : m.Permissions.Count,
                        m.Permissions == null ? "" : string.Join(",", m.Permissions.Select(p => p.Scope.ToString())), added.Count);
                }
            }
        }

        private class SingleSignOnService : IMSingleSignOnService
        {
            private readonly List<string> metadata = new List<string>();
            private readonly List<SingleSignOnSettingDto> settings = new List<SingleSignOnSettingDto>();

            public void ProcessSTSMetadata(string metadataAddress)
            {
                lock (metadata)
                {
                    metadata.Add(metadataAddress);
                    Console.Error.WriteLine("SingleSignOn: STS metadata {0}, addresses kept: {1}", metadataAddress, metadata.Count);
                }
            }

            public void CreateSSOSetting(SingleSignOnSettingDto setting)
            {
                lock (settings)
                {
                    settings.Add(setting);
                    Console.Error.WriteLine("SingleSignOn: created setting \"{0}\" issuer {1} realm {2} certificate {3}, {4} claim mapping(s), settings kept: {5}",
                        setting.Name, setting.Issuer, setting.Realm,
                        setting.SignedCertificate == null ? "" : setting.SignedCertificate.Subject,
                        setting.ClaimTypeMappings == null ? 0 : setting.ClaimTypeMappings.Count, settings.Count);
                }
            }
        }
    }
}
