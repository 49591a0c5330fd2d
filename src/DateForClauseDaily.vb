''' <summary>
''' Holds a set of start and end DateTime pairs: one unnumbered Daily pair, plus numbered pairs
''' grouped under the prefixes D1, D3, D4, D6, D8, D12, H15 and H30, along with a public IsDisposed
''' flag. The class defines no methods of its own, so every value here is an auto-implemented
''' property that outside code assigns and later reads. No property depends on another, so they can
''' be set in any order. Any pair never assigned keeps DateTime.MinValue. The group sizes follow a
''' fixed arithmetic pattern, explained at each group, that any change to a group should respect.
''' </summary>
Public Class DateForClauseDaily
    Inherits MLClassInherit

#Region "Declare VARIABLE"
    ''' <summary>
    ''' Starts as False for every new instance. Nothing in this class writes it afterwards, so it
    ''' can only become True when code outside the class assigns the public field directly. Because
    ''' it is a plain field rather than a property, an assignment runs no check and raises no
    ''' notification, and readers simply see the last value written.
    ''' </summary>
    Public IsDisposed As Boolean = False

    ''' <summary>
    ''' Daily_First_Date and Daily_Last_Date are the only pair without a slot number. Like every
    ''' pair in the class, they are two independent auto-properties. Assigning one never changes the
    ''' other, and nothing here checks that the first value comes before the last. Any code that
    ''' relies on that order has to keep it when assigning.
    ''' </summary>
    Public Property Daily_First_Date As DateTime
    ''' <summary>
    ''' Until it is assigned, this property and every other DateTime property in the class holds
    ''' DateTime.MinValue, which is the structure's default. There is no flag recording which pairs
    ''' were filled. A reader therefore cannot tell from the class alone whether a pair holding
    ''' DateTime.MinValue was set to that value or never assigned.
    ''' </summary>
    Public Property Daily_Last_Date As DateTime

    ''' <summary>
    ''' The D1 group has 24 numbered pairs, D1_1 through D1_24. In every D group, the number after D
    ''' multiplied by the group's slot count is 24: 1 × 24, 3 × 8, 4 × 6, 6 × 4, 8 × 3 and 12 × 2.
    ''' Adding or removing a slot in any D group breaks that product.
    ''' </summary>
    Public Property D1_1_First_Date As DateTime
    ''' <summary>
    ''' Slots are numbered from 1, not 0. Code that maps a zero-based index to these properties must
    ''' add one, so index 0 corresponds to D1_1 and index 23 to D1_24. No D1_0 member exists.
    ''' </summary>
    Public Property D1_1_Last_Date As DateTime
    Public Property D1_2_First_Date As DateTime
    Public Property D1_2_Last_Date As DateTime
    Public Property D1_3_First_Date As DateTime
    Public Property D1_3_Last_Date As DateTime
    Public Property D1_4_First_Date As DateTime
    Public Property D1_4_Last_Date As DateTime
    Public Property D1_5_First_Date As DateTime
    Public Property D1_5_Last_Date As DateTime
    Public Property D1_6_First_Date As DateTime
    Public Property D1_6_Last_Date As DateTime
    Public Property D1_7_First_Date As DateTime
    Public Property D1_7_Last_Date As DateTime
    Public Property D1_8_First_Date As DateTime
    Public Property D1_8_Last_Date As DateTime
    Public Property D1_9_First_Date As DateTime
    Public Property D1_9_Last_Date As DateTime
    Public Property D1_10_First_Date As DateTime
    Public Property D1_10_Last_Date As DateTime
    Public Property D1_11_First_Date As DateTime
    Public Property D1_11_Last_Date As DateTime
    Public Property D1_12_First_Date As DateTime
    Public Property D1_12_Last_Date As DateTime
    Public Property D1_13_First_Date As DateTime
    Public Property D1_13_Last_Date As DateTime
    Public Property D1_14_First_Date As DateTime
    Public Property D1_14_Last_Date As DateTime
    Public Property D1_15_First_Date As DateTime
    Public Property D1_15_Last_Date As DateTime
    Public Property D1_16_First_Date As DateTime
    Public Property D1_16_Last_Date As DateTime
    Public Property D1_17_First_Date As DateTime
    Public Property D1_17_Last_Date As DateTime
    Public Property D1_18_First_Date As DateTime
    Public Property D1_18_Last_Date As DateTime
    Public Property D1_19_First_Date As DateTime
    Public Property D1_19_Last_Date As DateTime
    Public Property D1_20_First_Date As DateTime
    Public Property D1_20_Last_Date As DateTime
    Public Property D1_21_First_Date As DateTime
    Public Property D1_21_Last_Date As DateTime
    Public Property D1_22_First_Date As DateTime
    Public Property D1_22_Last_Date As DateTime
    Public Property D1_23_First_Date As DateTime
    Public Property D1_23_Last_Date As DateTime
    Public Property D1_24_First_Date As DateTime
    ''' <summary>
    ''' D1_24 is the last D1 slot and there is no D1_25. A mapping from slot number to property name
    ''' has to stop at 24, or it will look for a member that does not exist.
    ''' </summary>
    Public Property D1_24_Last_Date As DateTime

    ''' <summary>
    ''' The D3 group has 8 pairs, D3_1 to D3_8, and 3 × 8 = 24 as in every D group. The slots are
    ''' separate named properties rather than an array. Each one must therefore be read or written
    ''' by name, and looping over them needs either one case per slot or lookup by property name.
    ''' </summary>
    Public Property D3_1_First_Date As DateTime
    Public Property D3_1_Last_Date As DateTime
    Public Property D3_2_First_Date As DateTime
    Public Property D3_2_Last_Date As DateTime
    Public Property D3_3_First_Date As DateTime
    Public Property D3_3_Last_Date As DateTime
    Public Property D3_4_First_Date As DateTime
    Public Property D3_4_Last_Date As DateTime
    Public Property D3_5_First_Date As DateTime
    Public Property D3_5_Last_Date As DateTime
    Public Property D3_6_First_Date As DateTime
    Public Property D3_6_Last_Date As DateTime
    Public Property D3_7_First_Date As DateTime
    Public Property D3_7_Last_Date As DateTime
    Public Property D3_8_First_Date As DateTime
    Public Property D3_8_Last_Date As DateTime

    ''' <summary>
    ''' The D4 group has 6 pairs, D4_1 to D4_6, and 4 × 6 = 24. Each pair is independent of its
    ''' neighbours. Writing D4_3 leaves D4_2 and D4_4 untouched, and nothing in the class makes
    ''' adjacent slots meet, or stops them from overlapping.
    ''' </summary>
    Public Property D4_1_First_Date As DateTime
    Public Property D4_1_Last_Date As DateTime
    Public Property D4_2_First_Date As DateTime
    Public Property D4_2_Last_Date As DateTime
    Public Property D4_3_First_Date As DateTime
    Public Property D4_3_Last_Date As DateTime
    Public Property D4_4_First_Date As DateTime
    Public Property D4_4_Last_Date As DateTime
    Public Property D4_5_First_Date As DateTime
    Public Property D4_5_Last_Date As DateTime
    Public Property D4_6_First_Date As DateTime
    Public Property D4_6_Last_Date As DateTime

    ''' <summary>
    ''' The D6 group has 4 pairs, D6_1 to D6_4, and 6 × 4 = 24.
    ''' </summary>
    Public Property D6_1_First_Date As DateTime
    Public Property D6_1_Last_Date As DateTime
    Public Property D6_2_First_Date As DateTime
    Public Property D6_2_Last_Date As DateTime
    Public Property D6_3_First_Date As DateTime
    Public Property D6_3_Last_Date As DateTime
    Public Property D6_4_First_Date As DateTime
    Public Property D6_4_Last_Date As DateTime

    ''' <summary>
    ''' The D8 group has 3 pairs, D8_1 to D8_3, and 8 × 3 = 24. Only the D12 group has fewer slots.
    ''' </summary>
    Public Property D8_1_First_Date As DateTime
    Public Property D8_1_Last_Date As DateTime
    Public Property D8_2_First_Date As DateTime
    Public Property D8_2_Last_Date As DateTime
    Public Property D8_3_First_Date As DateTime
    Public Property D8_3_Last_Date As DateTime

    ''' <summary>
    ''' The D12 group has 2 pairs, D12_1 and D12_2, and 12 × 2 = 24. It has the largest D number and
    ''' the fewest slots of any numbered group.
    ''' </summary>
    Public Property D12_1_First_Date As DateTime
    Public Property D12_1_Last_Date As DateTime
    Public Property D12_2_First_Date As DateTime
    Public Property D12_2_Last_Date As DateTime

    ''' <summary>
    ''' The H15 group has 96 pairs, H15_1 to H15_96, which makes it the largest group in the class.
    ''' In both H groups, the number after H multiplied by the slot count is 1440: 15 × 96 and 30 ×
    ''' 48. DateTime is a structure, so reading any of these properties returns a copy. Changing
    ''' that copy leaves the stored value as it was, and the only way to update a slot is to assign
    ''' the property itself.
    ''' </summary>
    Public Property H15_1_First_Date As DateTime
    Public Property H15_1_Last_Date As DateTime
    Public Property H15_2_First_Date As DateTime
    Public Property H15_2_Last_Date As DateTime
    Public Property H15_3_First_Date As DateTime
    Public Property H15_3_Last_Date As DateTime
    Public Property H15_4_First_Date As DateTime
    Public Property H15_4_Last_Date As DateTime
    Public Property H15_5_First_Date As DateTime
    Public Property H15_5_Last_Date As DateTime
    Public Property H15_6_First_Date As DateTime
    Public Property H15_6_Last_Date As DateTime
    Public Property H15_7_First_Date As DateTime
    Public Property H15_7_Last_Date As DateTime
    Public Property H15_8_First_Date As DateTime
    Public Property H15_8_Last_Date As DateTime
    Public Property H15_9_First_Date As DateTime
    Public Property H15_9_Last_Date As DateTime
    Public Property H15_10_First_Date As DateTime
    Public Property H15_10_Last_Date As DateTime
    Public Property H15_11_First_Date As DateTime
    Public Property H15_11_Last_Date As DateTime
    Public Property H15_12_First_Date As DateTime
    Public Property H15_12_Last_Date As DateTime
    Public Property H15_13_First_Date As DateTime
    Public Property H15_13_Last_Date As DateTime
    Public Property H15_14_First_Date As DateTime
    Public Property H15_14_Last_Date As DateTime
    Public Property H15_15_First_Date As DateTime
    Public Property H15_15_Last_Date As DateTime
    Public Property H15_16_First_Date As DateTime
    Public Property H15_16_Last_Date As DateTime
    Public Property H15_17_First_Date As DateTime
    Public Property H15_17_Last_Date As DateTime
    Public Property H15_18_First_Date As DateTime
    Public Property H15_18_Last_Date As DateTime
    Public Property H15_19_First_Date As DateTime
    Public Property H15_19_Last_Date As DateTime
    Public Property H15_20_First_Date As DateTime
    Public Property H15_20_Last_Date As DateTime
    Public Property H15_21_First_Date As DateTime
    Public Property H15_21_Last_Date As DateTime
    Public Property H15_22_First_Date As DateTime
    Public Property H15_22_Last_Date As DateTime
    Public Property H15_23_First_Date As DateTime
    Public Property H15_23_Last_Date As DateTime
    Public Property H15_24_First_Date As DateTime
    Public Property H15_24_Last_Date As DateTime
    Public Property H15_25_First_Date As DateTime
    Public Property H15_25_Last_Date As DateTime
    Public Property H15_26_First_Date As DateTime
    Public Property H15_26_Last_Date As DateTime
    Public Property H15_27_First_Date As DateTime
    Public Property H15_27_Last_Date As DateTime
    Public Property H15_28_First_Date As DateTime
    Public Property H15_28_Last_Date As DateTime
    Public Property H15_29_First_Date As DateTime
    Public Property H15_29_Last_Date As DateTime
    Public Property H15_30_First_Date As DateTime
    Public Property H15_30_Last_Date As DateTime
    Public Property H15_31_First_Date As DateTime
    Public Property H15_31_Last_Date As DateTime
    Public Property H15_32_First_Date As DateTime
    Public Property H15_32_Last_Date As DateTime
    Public Property H15_33_First_Date As DateTime
    Public Property H15_33_Last_Date As DateTime
    Public Property H15_34_First_Date As DateTime
    Public Property H15_34_Last_Date As DateTime
    Public Property H15_35_First_Date As DateTime
    Public Property H15_35_Last_Date As DateTime
    Public Property H15_36_First_Date As DateTime
    Public Property H15_36_Last_Date As DateTime
    Public Property H15_37_First_Date As DateTime
    Public Property H15_37_Last_Date As DateTime
    Public Property H15_38_First_Date As DateTime
    Public Property H15_38_Last_Date As DateTime
    Public Property H15_39_First_Date As DateTime
    Public Property H15_39_Last_Date As DateTime
    Public Property H15_40_First_Date As DateTime
    Public Property H15_40_Last_Date As DateTime
    Public Property H15_41_First_Date As DateTime
    Public Property H15_41_Last_Date As DateTime
    Public Property H15_42_First_Date As DateTime
    Public Property H15_42_Last_Date As DateTime
    Public Property H15_43_First_Date As DateTime
    Public Property H15_43_Last_Date As DateTime
    Public Property H15_44_First_Date As DateTime
    Public Property H15_44_Last_Date As DateTime
    Public Property H15_45_First_Date As DateTime
    Public Property H15_45_Last_Date As DateTime
    Public Property H15_46_First_Date As DateTime
    Public Property H15_46_Last_Date As DateTime
    Public Property H15_47_First_Date As DateTime
    Public Property H15_47_Last_Date As DateTime
    Public Property H15_48_First_Date As DateTime
    ''' <summary>
    ''' H15_48 is the midpoint of the group, at 48 of 96, and 48 is also the full size of the H30
    ''' group. No code here links the two groups, so a value assigned to an H15 slot never shows up
    ''' in any H30 slot. Code that wants the groups to agree has to assign both.
    ''' </summary>
    Public Property H15_48_Last_Date As DateTime
    Public Property H15_49_First_Date As DateTime
    Public Property H15_49_Last_Date As DateTime
    Public Property H15_50_First_Date As DateTime
    Public Property H15_50_Last_Date As DateTime
    Public Property H15_51_First_Date As DateTime
    Public Property H15_51_Last_Date As DateTime
    Public Property H15_52_First_Date As DateTime
    Public Property H15_52_Last_Date As DateTime
    Public Property H15_53_First_Date As DateTime
    Public Property H15_53_Last_Date As DateTime
    Public Property H15_54_First_Date As DateTime
    Public Property H15_54_Last_Date As DateTime
    Public Property H15_55_First_Date As DateTime
    Public Property H15_55_Last_Date As DateTime
    Public Property H15_56_First_Date As DateTime
    Public Property H15_56_Last_Date As DateTime
    Public Property H15_57_First_Date As DateTime
    Public Property H15_57_Last_Date As DateTime
    Public Property H15_58_First_Date As DateTime
    Public Property H15_58_Last_Date As DateTime
    Public Property H15_59_First_Date As DateTime
    Public Property H15_59_Last_Date As DateTime
    Public Property H15_60_First_Date As DateTime
    Public Property H15_60_Last_Date As DateTime
    Public Property H15_61_First_Date As DateTime
    Public Property H15_61_Last_Date As DateTime
    Public Property H15_62_First_Date As DateTime
    Public Property H15_62_Last_Date As DateTime
    Public Property H15_63_First_Date As DateTime
    Public Property H15_63_Last_Date As DateTime
    Public Property H15_64_First_Date As DateTime
    Public Property H15_64_Last_Date As DateTime
    Public Property H15_65_First_Date As DateTime
    Public Property H15_65_Last_Date As DateTime
    Public Property H15_66_First_Date As DateTime
    Public Property H15_66_Last_Date As DateTime
    Public Property H15_67_First_Date As DateTime
    Public Property H15_67_Last_Date As DateTime
    Public Property H15_68_First_Date As DateTime
    Public Property H15_68_Last_Date As DateTime
    Public Property H15_69_First_Date As DateTime
    Public Property H15_69_Last_Date As DateTime
    Public Property H15_70_First_Date As DateTime
    Public Property H15_70_Last_Date As DateTime
    Public Property H15_71_First_Date As DateTime
    Public Property H15_71_Last_Date As DateTime
    Public Property H15_72_First_Date As DateTime
    Public Property H15_72_Last_Date As DateTime
    Public Property H15_73_First_Date As DateTime
    Public Property H15_73_Last_Date As DateTime
    Public Property H15_74_First_Date As DateTime
    Public Property H15_74_Last_Date As DateTime
    Public Property H15_75_First_Date As DateTime
    Public Property H15_75_Last_Date As DateTime
    Public Property H15_76_First_Date As DateTime
    Public Property H15_76_Last_Date As DateTime
    Public Property H15_77_First_Date As DateTime
    Public Property H15_77_Last_Date As DateTime
    Public Property H15_78_First_Date As DateTime
    Public Property H15_78_Last_Date As DateTime
    Public Property H15_79_First_Date As DateTime
    Public Property H15_79_Last_Date As DateTime
    Public Property H15_80_First_Date As DateTime
    Public Property H15_80_Last_Date As DateTime
    Public Property H15_81_First_Date As DateTime
    Public Property H15_81_Last_Date As DateTime
    Public Property H15_82_First_Date As DateTime
    Public Property H15_82_Last_Date As DateTime
    Public Property H15_83_First_Date As DateTime
    Public Property H15_83_Last_Date As DateTime
    Public Property H15_84_First_Date As DateTime
    Public Property H15_84_Last_Date As DateTime
    Public Property H15_85_First_Date As DateTime
    Public Property H15_85_Last_Date As DateTime
    Public Property H15_86_First_Date As DateTime
    Public Property H15_86_Last_Date As DateTime
    Public Property H15_87_First_Date As DateTime
    Public Property H15_87_Last_Date As DateTime
    Public Property H15_88_First_Date As DateTime
    Public Property H15_88_Last_Date As DateTime
    Public Property H15_89_First_Date As DateTime
    Public Property H15_89_Last_Date As DateTime
    Public Property H15_90_First_Date As DateTime
    Public Property H15_90_Last_Date As DateTime
    Public Property H15_91_First_Date As DateTime
    Public Property H15_91_Last_Date As DateTime
    Public Property H15_92_First_Date As DateTime
    Public Property H15_92_Last_Date As DateTime
    Public Property H15_93_First_Date As DateTime
    Public Property H15_93_Last_Date As DateTime
    Public Property H15_94_First_Date As DateTime
    Public Property H15_94_Last_Date As DateTime
    Public Property H15_95_First_Date As DateTime
    Public Property H15_95_Last_Date As DateTime
    Public Property H15_96_First_Date As DateTime
    ''' <summary>
    ''' H15_96 is the last H15 slot. A zero-based index from 0 to 95 maps to slots 1 to 96 by adding
    ''' one.
    ''' </summary>
    Public Property H15_96_Last_Date As DateTime

    ''' <summary>
    ''' The H30 group has 48 pairs, H30_1 to H30_48. That is half the H15 count, since 30 is double
    ''' 15. The product 30 × 48 = 1440 matches the H15 group's 15 × 96.
    ''' </summary>
    Public Property H30_1_First_Date As DateTime
    Public Property H30_1_Last_Date As DateTime
    Public Property H30_2_First_Date As DateTime
    Public Property H30_2_Last_Date As DateTime
    Public Property H30_3_First_Date As DateTime
    Public Property H30_3_Last_Date As DateTime
    Public Property H30_4_First_Date As DateTime
    Public Property H30_4_Last_Date As DateTime
    Public Property H30_5_First_Date As DateTime
    Public Property H30_5_Last_Date As DateTime
    Public Property H30_6_First_Date As DateTime
    Public Property H30_6_Last_Date As DateTime
    Public Property H30_7_First_Date As DateTime
    Public Property H30_7_Last_Date As DateTime
    Public Property H30_8_First_Date As DateTime
    Public Property H30_8_Last_Date As DateTime
    Public Property H30_9_First_Date As DateTime
    Public Property H30_9_Last_Date As DateTime
    Public Property H30_10_First_Date As DateTime
    Public Property H30_10_Last_Date As DateTime
    Public Property H30_11_First_Date As DateTime
    Public Property H30_11_Last_Date As DateTime
    Public Property H30_12_First_Date As DateTime
    Public Property H30_12_Last_Date As DateTime
    Public Property H30_13_First_Date As DateTime
    Public Property H30_13_Last_Date As DateTime
    Public Property H30_14_First_Date As DateTime
    Public Property H30_14_Last_Date As DateTime
    Public Property H30_15_First_Date As DateTime
    Public Property H30_15_Last_Date As DateTime
    Public Property H30_16_First_Date As DateTime
    Public Property H30_16_Last_Date As DateTime
    Public Property H30_17_First_Date As DateTime
    Public Property H30_17_Last_Date As DateTime
    Public Property H30_18_First_Date As DateTime
    Public Property H30_18_Last_Date As DateTime
    Public Property H30_19_First_Date As DateTime
    Public Property H30_19_Last_Date As DateTime
    Public Property H30_20_First_Date As DateTime
    Public Property H30_20_Last_Date As DateTime
    Public Property H30_21_First_Date As DateTime
    Public Property H30_21_Last_Date As DateTime
    Public Property H30_22_First_Date As DateTime
    Public Property H30_22_Last_Date As DateTime
    Public Property H30_23_First_Date As DateTime
    Public Property H30_23_Last_Date As DateTime
    Public Property H30_24_First_Date As DateTime
    Public Property H30_24_Last_Date As DateTime
    Public Property H30_25_First_Date As DateTime
    Public Property H30_25_Last_Date As DateTime
    Public Property H30_26_First_Date As DateTime
    Public Property H30_26_Last_Date As DateTime
    Public Property H30_27_First_Date As DateTime
    Public Property H30_27_Last_Date As DateTime
    Public Property H30_28_First_Date As DateTime
    Public Property H30_28_Last_Date As DateTime
    Public Property H30_29_First_Date As DateTime
    Public Property H30_29_Last_Date As DateTime
    Public Property H30_30_First_Date As DateTime
    Public Property H30_30_Last_Date As DateTime
    Public Property H30_31_First_Date As DateTime
    Public Property H30_31_Last_Date As DateTime
    Public Property H30_32_First_Date As DateTime
    Public Property H30_32_Last_Date As DateTime
    Public Property H30_33_First_Date As DateTime
    Public Property H30_33_Last_Date As DateTime
    Public Property H30_34_First_Date As DateTime
    Public Property H30_34_Last_Date As DateTime
    Public Property H30_35_First_Date As DateTime
    Public Property H30_35_Last_Date As DateTime
    Public Property H30_36_First_Date As DateTime
    Public Property H30_36_Last_Date As DateTime
    Public Property H30_37_First_Date As DateTime
    Public Property H30_37_Last_Date As DateTime
    Public Property H30_38_First_Date As DateTime
    Public Property H30_38_Last_Date As DateTime
    Public Property H30_39_First_Date As DateTime
    Public Property H30_39_Last_Date As DateTime
    Public Property H30_40_First_Date As DateTime
    Public Property H30_40_Last_Date As DateTime
    Public Property H30_41_First_Date As DateTime
    Public Property H30_41_Last_Date As DateTime
    Public Property H30_42_First_Date As DateTime
    Public Property H30_42_Last_Date As DateTime
    Public Property H30_43_First_Date As DateTime
    Public Property H30_43_Last_Date As DateTime
    Public Property H30_44_First_Date As DateTime
    Public Property H30_44_Last_Date As DateTime
    Public Property H30_45_First_Date As DateTime
    Public Property H30_45_Last_Date As DateTime
    Public Property H30_46_First_Date As DateTime
    Public Property H30_46_Last_Date As DateTime
    Public Property H30_47_First_Date As DateTime
    Public Property H30_47_Last_Date As DateTime
    Public Property H30_48_First_Date As DateTime
    ''' <summary>
    ''' H30_48 closes the last group. In total the class holds 1 + 24 + 8 + 6 + 4 + 3 + 2 + 96 + 48
    ''' = 192 pairs, which is 384 DateTime properties. Each has its own backing storage, with no
    ''' shared array, so resetting the whole set means assigning every property one by one.
    ''' </summary>
    Public Property H30_48_Last_Date As DateTime

#End Region

End Class
