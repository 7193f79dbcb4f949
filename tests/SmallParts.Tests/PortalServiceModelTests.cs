using PortalServiceModel.Classes;
using PortalServiceModel.Validators;
using PortalServiceModel.ViewModels;
using Xunit;

public class PortalServiceModelTests
{
    [Fact]
    public void ValidatorsRejectBadInputAndAcceptGoodInput()
    {
        var creds = new UpdateCredsValidator();
        var good = new UpdateCreds { OldPassword = "x", NewPassword = "Secret123", Email = "a@b.example", SubDomain = "firm" };
        Assert.True(creds.Validate(good).IsValid);

        var weak = creds.Validate(new UpdateCreds { OldPassword = "x", NewPassword = "secret12", Email = "a@b.example", SubDomain = "firm" });
        Assert.False(weak.IsValid);
        Assert.Contains(weak.Errors, e => e.ErrorMessage.StartsWith("Password must be at least eight characters"));

        var badMail = creds.Validate(new UpdateCreds { OldPassword = "x", NewPassword = "Secret123", Email = "not-an-email", SubDomain = "firm" });
        Assert.Contains(badMail.Errors, e => e.PropertyName == "Email");

        var empty = new TaxEntityValidator().Validate(new TaxEntity { FileAs = "" });
        Assert.Contains(empty.Errors, e => e.PropertyName == "FileAs");
        Assert.True(new TaxEntityValidator().Validate(new TaxEntity { FileAs = "Smith, Ann" }).IsValid);

        Assert.False(new AddUserToTaxEntityValidator().Validate(new AddUserToTaxEntityDTO { Email = "a@b.example", TaxEntityID = 0 }).IsValid);
        Assert.True(new AddUserToTaxEntityValidator().Validate(new AddUserToTaxEntityDTO { Email = "a@b.example", TaxEntityID = 4 }).IsValid);
    }
}
