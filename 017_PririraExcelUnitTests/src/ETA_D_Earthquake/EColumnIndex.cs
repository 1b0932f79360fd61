/*
 * Gives each named column of the earthquake reference sheet a fixed int value, so a member
 * converted to int is that column's position. Values run without a break from 0 to 103. After that
 * they jump over unnamed columns, and the highest value is 265. The nine-column VB group is
 * repeated eight times at a fixed stride, so any member of a group can be found from its group
 * number.
 */
namespace Pririra.ExcelUnitTests.ETA_D_Earthquake
{
    /// <summary>
    /// Zero-based column positions in the reference sheet for the earthquake case. Each member
    /// carries an explicit value, so inserting or reordering members never shifts the others; a
    /// change here must match a moved spreadsheet column. The numbering must stay identical to the
    /// enums in the PRIRIRA and Fatigue namespaces up to Lastwechselzahl, so rows from every sheet
    /// line up column for column.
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
        /// Empty_1 (40) and Empty_2 (72) fill their columns, so every int from 0 through 103
        /// matches exactly one member.
        /// </summary>
        Empty_1 = 40,
        u_0_d = 41,
        c_nom_o = 42,
        c_nom_u = 43,
        /// <summary>
        /// Each _Erdbeben column sits directly after its partner, as in V_Ed 44 / V_Ed_Erdbeben 45
        /// and sig_0 46 / sig_0_Erdbeben 47.
        /// </summary>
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
        /// <summary>
        /// A_s_C_stat and its eight As band columns take 86–94, and the _Erdbeben copy of that
        /// block takes 95–103. Each _Erdbeben band is therefore its partner plus 9, for example
        /// As_2dot625_3dot375 89 → 98.
        /// </summary>
        A_s_C_stat = 86,
        As_1dot125_1dot875 = 87,
        As_1dot875_2dot625 = 88,
        As_2dot625_3dot375 = 89,
        As_3dot375_4dot125 = 90,
        As_4dot125_4dot875 = 91,
        As_4dot875_5dot625 = 92,
        As_5dot625_6dot375 = 93,
        As_6dot3757dot125 = 94,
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
        /// Columns 104–106 have no member. Casting such an int to EColumnIndex still compiles, but
        /// Enum.IsDefined returns false and ToString gives the bare number.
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

        /// <summary>
        /// Columns 118–120 are skipped before this pair, and 123–133 after it.
        /// </summary>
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
        /// Eight groups of nine follow in a row. VB_l_u_n = 150 + 9·(n−1), so n = 5 gives 186, and
        /// the last member, VB_s_GT_8, is 221.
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
        /// Lastwechselzahl is the highest value, so a buffer indexed by every member needs a length
        /// of at least 266.
        /// </summary>
        Lastwechselzahl = 265

    }
}
