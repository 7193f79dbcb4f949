using System;
using System.Globalization;
using System.Threading;
using StaticDependencies;
using Xunit;

public class StaticDependenciesTests
{
    [Fact]
    public void ResolvesAnEmbeddedAssemblyByNameAndLeavesOthers()
    {
        var pdfSharp = Dependencies.GetAssembly(new ResolveEventArgs("PdfSharp, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"));
        Assert.Equal("PdfSharp", pdfSharp.GetName().Name);
        Assert.NotNull(Dependencies.GetAssembly(new ResolveEventArgs("Ionic.Zip")).GetType("Ionic.Zip.ZipFile"));
        Assert.Same(Dependencies.GetEmbedded(pdfSharp.GetName()), Dependencies.GetEmbedded(pdfSharp.GetName()));
        Assert.Equal(pdfSharp.FullName, Dependencies.GetEmbedded(pdfSharp.GetName()).FullName);

        // Named in the switch but not embedded (not served), and not named at all.
        Assert.Null(Dependencies.GetAssembly(new ResolveEventArgs("Telerik.WinControls")));
        Assert.Null(Dependencies.GetAssembly(new ResolveEventArgs("Some.Library")));
    }

    [Fact]
    public void ResolvingTheSameDependencyAgainGivesTheSameAssembly()
    {
        // The runtime raises the resolve event again for each reference that misses; one copy keeps the types alike.
        var first = Dependencies.GetAssembly(new ResolveEventArgs("MySql.Data"));
        Assert.Same(first, Dependencies.GetAssembly(new ResolveEventArgs("MySql.Data, Version=6.9.12.0, Culture=neutral, PublicKeyToken=c5687fc88969c44d")));
        Assert.Same(Dependencies.GetAssembly(new ResolveEventArgs("Ionic.Zip")), Dependencies.GetAssembly(new ResolveEventArgs("Ionic.Zip")));
    }

    [Fact]
    public void ResolvesANameWithACapitalIUnderATurkishCulture()
    {
        var culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("tr-TR");
        try
        {
            Assert.NotNull(Dependencies.GetAssembly(new ResolveEventArgs("Ionic.Zip")));
        }
        finally
        {
            Thread.CurrentThread.CurrentCulture = culture;
        }
    }
}
