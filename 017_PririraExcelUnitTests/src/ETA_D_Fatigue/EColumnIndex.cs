/*
 * Gives each named column of the fatigue reference sheet a fixed int value. Members 0 through 265
 * have the same names and values as the earthquake enum, including its gaps. After Lastwechselzahl
 * come the fatigue-only columns, 267 to 382. They come in short blocks separated by single unnamed
 * columns, and end in eight VB_Ermuedung groups of eleven laid out at a fixed stride. A member
 * converted to int is the column position for a row of this sheet.
 */
namespace Pririra.ExcelUnitTests.ETA_D_Fatigue
{
    /// <summary>
    /// The shared range 0–265 must change together with the earthquake enum. If only one is edited,
    /// the same name points to different columns in the two sheets.
    /// </summary>
    public enum EColumnIndex : int
    {
        Landeskern = 0,
        Name = 1,
        Fall = 2,
        Art = 3,
        Elementart = 4,
        Anordnung = 5,
        ausgerichtet = 6,
        Iteration = 7,
        beta_Faktor = 8,
        Erdbeben = 9,
        Lasteinleitung = 10,
        Groesstkorn_kleiner_16_mm = 11,
        Beton = 12,
        Stahl = 13,
        f_ck = 14,
        f_cd = 15,
        f_yd = 16,
        Stahl_FDB_II = 17,
        min_rho_x = 18,
        min_rho_y = 19,
        min_rho = 20,
        rho_l_x = 21,
        rho_l_y = 22,
        rho_l = 23,
        h = 24,
        d_m = 25,
        a = 26,
        b = 27,
        h_a = 28,
        a_r = 29,
        b_r = 30,
        l_x = 31,
        l_y = 32,
        d_x = 33,
        d_y = 34,
        x_s = 35,
        y_s = 36,
        a_d = 37,
        l_c_eq = 38,
        u_0 = 39,
        /// <summary>
        /// Empty_1 (40) and Empty_2 (72) hold their columns, so 0 through 103 has no gap.
        /// </summary>
        Empty_1 = 40,
        u_0_d = 41,
        c_nom_o = 42,
        c_nom_u = 43,
        V_Ed = 44,
        V_Ed_Erdbeben = 45,
        sig_0 = 46,
        sig_0_Erdbeben = 47,
        M_Ed_x = 48,
        M_Ed_y = 49,
        k_x = 50,
        k_y = 51,
        W_1x = 52,
        W_1y = 53,
        x_0 = 54,
        y_0 = 55,
        beta = 56,
        kappa_beta = 57,
        beta_red = 58,
        beta_red_Erdbeben = 59,
        beta_x_V_Ed = 60,
        beta_x_V_Ed_Erdbeben = 61,
        k = 62,
        acrit = 63,
        acrit_Erdbeben = 64,
        u_1 = 65,
        u_1_Erdbeben = 66,
        dui = 67,
        A_crit = 68,
        A_crit_Erdbeben = 69,
        V_min = 70,
        V_min_Erdbeben = 71,
        Empty_2 = 72,
        C_Rd_c = 73,
        DV_Ed = 74,
        DV_Ed_Erdbeben = 75,
        V_Rdc_Div_1_A_crit_A_F = 76,
        V_Rdc_Div_1_A_crit_A_F_Erdbeben = 77,
        V_Rd_c = 78,
        V_Rd_c_Erdbeben = 79,
        V_Rd_max = 80,
        V_Rd_max_Erdbeben = 81,
        bxV_Ed_V_Rd_max = 82,
        Bewehrung = 83,
        Bewehrung_Erdbeben = 84,
        eta = 85,
        A_s_C_stat = 86,
        As_1dot125_1dot875 = 87,
        As_1dot875_2dot625 = 88,
        As_2dot625_3dot375 = 89,
        As_3dot375_4dot125 = 90,
        As_4dot125_4dot875 = 91,
        As_4dot875_5dot625 = 92,
        As_5dot625_6dot375 = 93,
        As_6dot3757dot125 = 94,
        /// <summary>
        /// Each _Erdbeben band sits 9 after its partner, for example As_1dot125_1dot875 87 →
        /// As_1dot125_1dot875_Erdbeben 96.
        /// </summary>
        A_s_C_stat_Erdbeben = 95,
        As_1dot125_1dot875_Erdbeben = 96,
        As_1dot875_2dot625_Erdbeben = 97,
        As_2dot625_3dot375_Erdbeben = 98,
        As_3dot375_4dot125_Erdbeben = 99,
        As_4dot125_4dot875_Erdbeben = 100,
        As_4dot875_5dot625_Erdbeben = 101,
        As_5dot625_6dot375_Erdbeben = 102,
        As_6dot3757dot125_Erdbeben = 103,

        /// <summary>
        /// Columns 104–106 have no member, and the same holds for 118–120 and 123–133. Casting
        /// those ints gives values that Enum.IsDefined rejects.
        /// </summary>
        v_Rdc_out = 107,
        l_sw = 108,
        l_sw_Erdbeben = 109,
        u_out = 110,
        u_out_Erdbeben = 111,
        A_lsw = 112,
        V_Rd_c_out = 113,
        l_sw_d = 114,
        b_redxVEd_Div_VEdcout = 115,
        V_Rd_c_out_dyn = 116,
        Nachweis = 117,

        l_bar_x = 121,
        l_bar_y = 122,

        g_d_Plus_q_d = 134,

        FugeArt = 135,
        MT_d_s = 136,
        MT_alpha = 137,
        MT_b = 138,
        MT_f_yk = 139,
        MT_r = 140,
        ZT_d_s = 141,
        ZT_alpha = 142,
        ZT_b = 143,
        ZT_f_yk = 144,
        VB_z = 145,
        VB_v_Rdc = 146,
        VB_v_Rdmax = 147,
        VB_v_RdsyMT = 148,
        l_sw_Verbund = 149,

        /// <summary>
        /// Eight groups of nine, with VB_l_u_n = 150 + 9·(n−1). For example, n = 3 gives 168, and
        /// VB_s_GT_8 ends the run at 221.
        /// </summary>
        VB_l_u_1 = 150,
        VB_u_1 = 151,
        VB_A_u_1 = 152,
        VB_z_1 = 153,
        VB_v_Ed_1 = 154,
        VB_v_Ed_DiV_v_Rdmax_1 = 155,
        VB_v_RdsyFDBII_1 = 156,
        VB_v_RdsyZT_1 = 157,
        VB_s_GT_1 = 158,

        VB_l_u_2 = 159,
        VB_u_2 = 160,
        VB_A_u_2 = 161,
        VB_z_2 = 162,
        VB_v_Ed_2 = 163,
        VB_v_Ed_DiV_v_Rdmax_2 = 164,
        VB_v_RdsyFDBII_2 = 165,
        VB_v_RdsyZT_2 = 166,
        VB_s_GT_2 = 167,

        VB_l_u_3 = 168,
        VB_u_3 = 169,
        VB_A_u_3 = 170,
        VB_z_3 = 171,
        VB_v_Ed_3 = 172,
        VB_v_Ed_DiV_v_Rdmax_3 = 173,
        VB_v_RdsyFDBII_3 = 174,
        VB_v_RdsyZT_3 = 175,
        VB_s_GT_3 = 176,

        VB_l_u_4 = 177,
        VB_u_4 = 178,
        VB_A_u_4 = 179,
        VB_z_4 = 180,
        VB_v_Ed_4 = 181,
        VB_v_Ed_DiV_v_Rdmax_4 = 182,
        VB_v_RdsyFDBII_4 = 183,
        VB_v_RdsyZT_4 = 184,
        VB_s_GT_4 = 185,

        VB_l_u_5 = 186,
        VB_u_5 = 187,
        VB_A_u_5 = 188,
        VB_z_5 = 189,
        VB_v_Ed_5 = 190,
        VB_v_Ed_DiV_v_Rdmax_5 = 191,
        VB_v_RdsyFDBII_5 = 192,
        VB_v_RdsyZT_5 = 193,
        VB_s_GT_5 = 194,

        VB_l_u_6 = 195,
        VB_u_6 = 196,
        VB_A_u_6 = 197,
        VB_z_6 = 198,
        VB_v_Ed_6 = 199,
        VB_v_Ed_DiV_v_Rdmax_6 = 200,
        VB_v_RdsyFDBII_6 = 201,
        VB_v_RdsyZT_6 = 202,
        VB_s_GT_6 = 203,

        VB_l_u_7 = 204,
        VB_u_7 = 205,
        VB_A_u_7 = 206,
        VB_z_7 = 207,
        VB_v_Ed_7 = 208,
        VB_v_Ed_DiV_v_Rdmax_7 = 209,
        VB_v_RdsyFDBII_7 = 210,
        VB_v_RdsyZT_7 = 211,
        VB_s_GT_7 = 212,

        VB_l_u_8 = 213,
        VB_u_8 = 214,
        VB_A_u_8 = 215,
        VB_z_8 = 216,
        VB_v_Ed_8 = 217,
        VB_v_Ed_DiV_v_Rdmax_8 = 218,
        VB_v_RdsyFDBII_8 = 219,
        VB_v_RdsyZT_8 = 220,
        VB_s_GT_8 = 221,

        /// <summary>
        /// Columns 222–240, 243 and 246–261 have no member.
        /// </summary>
        Type_MT = 241,
        h_MT = 242,
        Type_ZT = 244,
        h_ZT = 245,
        Method = 262,
        min_Ved = 263,
        max_Ved = 264,
        /// <summary>
        /// Lastwechselzahl is the last value shared with the earthquake enum. Column 266 is left
        /// unnamed before the fatigue blocks.
        /// </summary>
        Lastwechselzahl = 265,

        /// <summary>
        /// The first fatigue block, 267–271, ends with its Ausnutzung column. Column 272 is skipped
        /// before the next block.
        /// </summary>
        VRd_c_fat = 267,
        kFat_VRd_c = 268,
        beta_x_max_Ved_Div_VRd_c = 269,
        k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_c = 270,
        Ausnutzung_VRd_c_fat = 271,

        /// <summary>
        /// In this block, 273–277, the kFat column comes before the resistance column, which is the
        /// reverse of the block above. Code that walks blocks by a fixed offset must allow for
        /// this.
        /// </summary>
        kFat_VRd_max = 273,
        VRd_max = 274,
        beta_x_max_Ved_Div_VRd_max = 275,
        k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_max = 276,
        Ausnutzung_VRd_max_fat = 277,

        /// <summary>
        /// A block of only three columns, 279–281, comes between the unnamed columns 278 and 282.
        /// </summary>
        Gamma_fat = 279,
        Delta_Sk = 280,
        erf_As_fat = 281,

        /// <summary>
        /// A block of six, 283–288. Its last three columns follow the same pattern as the ends of
        /// the first two blocks; column 289 is then skipped.
        /// </summary>
        VRd_c_out = 283,
        ls_fat = 284,
        uout_fat = 285,
        beta_x_max_Ved_Div_VRd_out = 286,
        k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_out = 287,
        Ausnutzung_VRd_out_fat = 288,

        /// <summary>
        /// The five VB_Ermuedung head columns, 290–294, lead straight into the first group at 295
        /// with no unnamed column.
        /// </summary>
        VB_Ermuedung_z = 290,
        VB_Ermuedung_v_Rdc = 291,
        VB_Ermuedung_v_Rdmax = 292,
        VB_Ermuedung_v_RdsyMT = 293,
        VB_Ermuedung_l_sw = 294,

        /// <summary>
        /// Groups of eleven, with VB_Ermuedung_l_u_n = 295 + 11·(n−1), so n = 4 gives 328. Within a
        /// group, VB_Ermuedung_v_RdsyFDBII_n is l_u + 8, whereas in the nine-column VB groups
        /// VB_v_RdsyFDBII_n is l_u + 6. Offsets cannot be carried over from one layout to the
        /// other.
        /// </summary>
        VB_Ermuedung_l_u_1 = 295,
        VB_Ermuedung_u_1 = 296,
        VB_Ermuedung_A_u_1 = 297,
        VB_Ermuedung_z_1 = 298,
        VB_Ermuedung_v_Ed_1 = 299,
        /// <summary>
        /// The three fatigue columns here take the place of the single VB_v_Ed_DiV_v_Rdmax column
        /// found in the nine-column groups.
        /// </summary>
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1 = 300,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1 = 301,
        VB_Ermuedung_Ausnutzung_fat_1 = 302,
        VB_Ermuedung_v_RdsyFDBII_1 = 303,
        VB_Ermuedung_v_RdsyZT_1 = 304,
        VB_Ermuedung_s_GT_1 = 305,

        VB_Ermuedung_l_u_2 = 306,
        VB_Ermuedung_u_2 = 307,
        VB_Ermuedung_A_u_2 = 308,
        VB_Ermuedung_z_2 = 309,
        VB_Ermuedung_v_Ed_2 = 310,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2 = 311,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2 = 312,
        VB_Ermuedung_Ausnutzung_fat_2 = 313,
        VB_Ermuedung_v_RdsyFDBII_2 = 314,
        VB_Ermuedung_v_RdsyZT_2 = 315,
        VB_Ermuedung_s_GT_2 = 316,

        VB_Ermuedung_l_u_3 = 317,
        VB_Ermuedung_u_3 = 318,
        VB_Ermuedung_A_u_3 = 319,
        VB_Ermuedung_z_3 = 320,
        VB_Ermuedung_v_Ed_3 = 321,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3 = 322,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3 = 323,
        VB_Ermuedung_Ausnutzung_fat_3 = 324,
        VB_Ermuedung_v_RdsyFDBII_3 = 325,
        VB_Ermuedung_v_RdsyZT_3 = 326,
        VB_Ermuedung_s_GT_3 = 327,

        VB_Ermuedung_l_u_4 = 328,
        VB_Ermuedung_u_4 = 329,
        VB_Ermuedung_A_u_4 = 330,
        VB_Ermuedung_z_4 = 331,
        VB_Ermuedung_v_Ed_4 = 332,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4 = 333,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4 = 334,
        VB_Ermuedung_Ausnutzung_fat_4 = 335,
        VB_Ermuedung_v_RdsyFDBII_4 = 336,
        VB_Ermuedung_v_RdsyZT_4 = 337,
        VB_Ermuedung_s_GT_4 = 338,

        VB_Ermuedung_l_u_5 = 339,
        VB_Ermuedung_u_5 = 340,
        VB_Ermuedung_A_u_5 = 341,
        VB_Ermuedung_z_5 = 342,
        VB_Ermuedung_v_Ed_5 = 343,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5 = 344,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5 = 345,
        VB_Ermuedung_Ausnutzung_fat_5 = 346,
        VB_Ermuedung_v_RdsyFDBII_5 = 347,
        VB_Ermuedung_v_RdsyZT_5 = 348,
        VB_Ermuedung_s_GT_5 = 349,

        VB_Ermuedung_l_u_6 = 350,
        VB_Ermuedung_u_6 = 351,
        VB_Ermuedung_A_u_6 = 352,
        VB_Ermuedung_z_6 = 353,
        VB_Ermuedung_v_Ed_6 = 354,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6 = 355,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6 = 356,
        VB_Ermuedung_Ausnutzung_fat_6 = 357,
        VB_Ermuedung_v_RdsyFDBII_6 = 358,
        VB_Ermuedung_v_RdsyZT_6 = 359,
        VB_Ermuedung_s_GT_6 = 360,

        VB_Ermuedung_l_u_7 = 361,
        VB_Ermuedung_u_7 = 362,
        VB_Ermuedung_A_u_7 = 363,
        VB_Ermuedung_z_7 = 364,
        VB_Ermuedung_v_Ed_7 = 365,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7 = 366,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7 = 367,
        VB_Ermuedung_Ausnutzung_fat_7 = 368,
        VB_Ermuedung_v_RdsyFDBII_7 = 369,
        VB_Ermuedung_v_RdsyZT_7 = 370,
        VB_Ermuedung_s_GT_7 = 371,

        VB_Ermuedung_l_u_8 = 372,
        VB_Ermuedung_u_8 = 373,
        VB_Ermuedung_A_u_8 = 374,
        VB_Ermuedung_z_8 = 375,
        VB_Ermuedung_v_Ed_8 = 376,
        VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8 = 377,
        VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8 = 378,
        VB_Ermuedung_Ausnutzung_fat_8 = 379,
        VB_Ermuedung_v_RdsyFDBII_8 = 380,
        VB_Ermuedung_v_RdsyZT_8 = 381,
        /// <summary>
        /// VB_Ermuedung_s_GT_8 is the highest value, 295 + 11·7 + 10 = 382, so a buffer indexed by
        /// every member needs a length of at least 383.
        /// </summary>
        VB_Ermuedung_s_GT_8 = 382
    }
}
