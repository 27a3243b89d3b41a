/*
 * Converts the last hour of a year in UTC for a zone whose StandardBias of -120 minutes puts it
 * two hours east of UTC, and expects both conversion methods to give the first hour of the next
 * year.
 */
using System;
using SylaTec;
using Xunit;

public class RASystemTimeConverterTests
{
    [Fact]
    public void AZoneEastOfUtcRollsNewYearsEveIntoTheNextYear()
    {
        RA_TIME_ZONE_DATA utcPlus2 = new RA_TIME_ZONE_DATA { StandardBias = -120 };
        DateTime utc = new DateTime(2023, 12, 31, 23, 0, 0);
        Assert.Equal(new DateTime(2024, 1, 1, 1, 0, 0), RASystemTimeConverter.UtcToTziTime(utc, 0, utcPlus2));
        DateTime local;
        bool isDaylight;
        RASystemTimeConverter.TziTimeToDateTimeValues(out local, utc, utcPlus2, out isDaylight);
        Assert.Equal(new DateTime(2024, 1, 1, 1, 0, 0), local);
    }
}
