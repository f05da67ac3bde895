/*
 * Time zones for a user, each labelled with its GMT offset. Whole-hour zones store the offset in
 * hours, so PacificTime (GMT-8) is -8 and TokyoOsakaTime (GMT+9) is 9. Zones with minutes store
 * the hours times 100 plus the minutes, so GMT+5:30 is 530, GMT+5:45 is 545 and GMT-3:30 is -330;
 * such a value cannot be used directly as an hour count. The three GMT zones cannot use 0, which
 * Unknown holds, so they take -998, -997 and -996 and stay separate members.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum UserTimeZone
    {
        [Description("")]
        Unknown = 0,
        /// <summary>
        /// Declared order runs west to east, but Enum.GetValues sorts by unsigned value, so
        /// negative members such as EniwetokTime come after all the positive ones.
        /// </summary>
        [Description("(GMT-12) Eniwetok, International Date Line West")]
        EniwetokTime = -12,
        [Description("(GMT-11) Midway Island, Samoa")]
        SamoaTime = -11,
        [Description("(GMT-10) Hawaii Time")]
        HawaiiTime = -10,
        [Description("(GMT-9) Alaska Time")]
        AlaskaTime = -9,
        [Description("(GMT-8) Pacific Time (US), Tijuana")]
        PacificTime = -8,
        [Description("(GMT-7) Mountain Time, Arizona")]
        MountainTime = -7,
        [Description("(GMT-6) Central America, Central Time, Mexico City")]
        CentralTime = -6,
        [Description("(GMT-5) Eastern Time (US), Indiana (East), ")]
        EasternTime = -5,
        /// <summary>
        /// Stored in the minutes form, -430, which puts it between EasternTime (-5) and
        /// AtlanticCanadaPuertoRicoTime (-4) only in declared order, not in numeric order.
        /// </summary>
        [Description("(GMT-4:30) Caracas")]
        CaracasTime = -430,
        [Description("(GMT-4) Atlantic, Canada, Santiago")]
        AtlanticCanadaPuertoRicoTime = -4,
        [Description("(GMT-3:30) Newfoundland")]
        Newfoundland = -330,
        [Description("(GMT-3) Brazilia, Cayenne, Greenland, Montevideo")]
        BrasiliaBuenosAiresTime = -3,
        [Description("(GMT-2) Mid-Atlantic")]
        MidAtlanticTime = -2,
        [Description("(GMT-1) Azores, Cape Verde Is.")]
        CapeVerdesTime = -1,
        [Description("(GMT) Casablanca")]
        CasablancaTime = -998,
        [Description("(GMT) GMT, Dublin, Edinburgh, Lisbon, London")]
        GreenwichMeanTime = -997,
        [Description("(GMT) Monrovia, Reykjavik")]
        MonroviaReykjavikTime = -996,
        [Description("(GMT+1) Amsterdam, Rome, Paris, West Central Africa")]
        BerlinRomeTime = 1,
        [Description("(GMT+2) Athens, Istanbul, Israel, Jerusalem")]
        IsraelCarioTime = 2,
        [Description("(GMT+3) Moscow, Kuwait, St. Petersburg")]
        MoscowKuwaitTime = 3,
        /// <summary>
        /// Here 330 is GMT+3:30, while -330 above is GMT-3:30; only the sign separates them.
        /// </summary>
        [Description("(GMT+3:30) Tehran")]
        TehranTime = 330,
        [Description("(GMT+4) Abu Dhabi, Muscat, Port Louis")]
        AbuDhabiMuscatTime = 4,
        [Description("(GMT+4:30) Kabul")]
        KabulTime = 430,
        [Description("(GMT+5) Islamabad, Karachi")]
        IslamabadKarachiTime = 5,
        [Description("(GMT+5:30) Chennai, KolKata, Mumbai, New Delhi")]
        ChennaiKolKataMumbaiDelhiTime = 530,
        [Description("(GMT+5:45) Kathmandu")]
        KathmanduTime = 545,
        [Description("(GMT+6) Almaty, Dhaka, Almaty")]
        AlmatyDhakaTime = 6,
        [Description("(GMT+6:30) Yangon (Rangoon)")]
        YangonTime = 630,
        [Description("(GMT+7) Bangkok, Hanoi, Jakarta")]
        BankokJakartaTime = 7,
        [Description("(GMT+8) Hong Kong, Beijing, Kuala Lumpur, Singapore")]
        HonkKongBeijingTime = 8,
        [Description("(GMT+9) Tokyo, Osaka, Sapporo")]
        TokyoOsakaTime = 9,
        [Description("(GMT+9:30) Adelaide,Darwin")]
        AdelaideDarwinTime = 930,
        [Description("(GMT+10) Sydney, Melbourne, Brisbane")]
        SydneyMelbourneTime = 10,
        [Description("(GMT+11) Magadan, Soloman Is., New Caledonia")]
        MagadanSolomonsTime = 11,
        [Description("(GMT+12) Fiji, Wellington, Auckland, Marshall Is.")]
        FijiWellingtonTime = 12
    }
}
