/// <summary>The PowerFlex 755 stand-in drive (pf755.txt) takes port 0 for each test of the 755 wizards.</summary>
public abstract class PF755Drive : CsTests.DriveTest
{
    protected PF755Drive() : base("pf755") { }
}
