/*
 * On every page load, registers one account and then a claims-based single-sign-on setting through
 * two services taken from the dependency-injection provider. The account is added first, then the
 * identity provider's metadata is processed, then a setting with one email claim mapping is
 * created.
 */
using System;
using System.Collections.Generic;
using System.Web.UI.HtmlControls;
using RalmeNo.GCommon.Contract.AccountManager;
using RalmeNo.GCommon.Contract.AccountManager.Object;
using RalmeNo.GCommon.Contract.Server.SingleSignOn;
using RalmeNo.GCommon.Contract.Server.SingleSignOn.Object;
using RalmeNo.Common.Wcf;

namespace RalmeNo.Web
{
    public class BlankPage : System.Web.UI.Page
    {
        protected HtmlForm form1;

        protected void Page_Load(object sender, EventArgs e)
        {
            // The "as" cast gives null if the lookup returns nothing or another type, so
            // AddAccount below would then throw a NullReferenceException.
            var manager =
                 DependencyInjectionInstanceProvider.GetService("RalmeNo.ControlPanel.Service.AccountManagerService") as IMAccountManagerService;
            // The single site-collection-scoped permission has a fresh random id and no permission
            // levels.
            PermissionDto permission = new PermissionDto
            {
                Id = Guid.NewGuid().ToString(),
                Scope = PermissionScope.SiteCollection,
                PermissionLevels = null,
            };
            List<PermissionDto> permissions = new List<PermissionDto>();
            permissions.Add(permission);
            // Only AccountMapping is set. It carries the login name, the permission list and the
            // description.
            AccountDto account = new AccountDto
            {
                AccountMapping = new AccountMappingDto
                {
                    Id = Guid.NewGuid().ToString(),
                    Name = "sso.tester@corp.example",
                    Permissions = permissions,
                    Description = "Single Sign-on User"
                }
            };
            manager.AddAccount(account);
            var ssoService = DependencyInjectionInstanceProvider.GetService("RalmeNo.Common.SingleSignOn.SingleSignOnService") as IMSingleSignOnService;

            // Runs after the account exists and before the setting is created.
            ssoService.ProcessSTSMetadata("https://sts.corp.example/FederationMetadata/2007-06/FederationMetadata.xml");
            List<ClaimTypeMappingDto> mappings = new List<ClaimTypeMappingDto>();
            mappings.Add(new ClaimTypeMappingDto
            {
                ClaimName = "Email",
                ClaimType = "http://schemas.xmlsoap.org/ws/2005/05/identity/claims/emailaddress",
                ClaimValue = "sso.tester@corp.example"
            });
            // AudienceUri and Realm share one value. The certificate is identified only by its
            // subject name.
            SingleSignOnSettingDto setting = new SingleSignOnSettingDto
            {
                Issuer = "https://sts.corp.example/adfs/ls",
                AudienceUri = "urn:newdocave6:adfs",
                SignedCertificate = new CertificateDetailDto
                {
                    Subject = "CN=STS.CORP.EXAMPLE",
                },
                Realm = "urn:newdocave6:adfs",
                Name = "ADFS Authentication0",
                ClaimTypeMappings = mappings
            };
            ssoService.CreateSSOSetting(setting);
        }

        /// <summary>
        /// Returns at once without calling base.OnLoadComplete, so the base class's load-complete
        /// handling does not run.
        /// </summary>
        protected override void OnLoadComplete(EventArgs e)
        {
            return;
        }
    }
}
