Option Strict On
Option Explicit On

Imports Dranelix
Namespace Global.Localization
    Partial Public Class RangeSweep

        ''' <summary>
        ''' Every field on these lines is a Shared String, so there is one copy per application
        ''' domain. Every screen reads the same value, and no instance of RangeSweep is needed. In
        ''' VB.NET one As clause at the end of a comma list gives every name in the list that type,
        ''' so each line declares ten Strings, not nine Objects and one String.
        ''' </summary>
        Public Shared Text0001, Text0002, Text0003, Text0004, Text0005, Text0006, Text0007, Text0008, Text0009, Text0010 As String
        ''' <summary>
        ''' Each line holds ten consecutive numbers, from one ending in 1 to the next ending in 0.
        ''' For example, this line covers Text0011 to Text0020. The field number for any line is
        ''' therefore easy to work out when searching: Text0123 is on the line that runs from
        ''' Text0121 to Text0130.
        ''' </summary>
        Public Shared Text0011, Text0012, Text0013, Text0014, Text0015, Text0016, Text0017, Text0018, Text0019, Text0020 As String
        ''' <summary>
        ''' No initializer is written on any of these field lines, so each field starts as Nothing,
        ''' not as an empty string, and stays Nothing until some code assigns it. Option Strict On
        ''' only governs conversions and late binding; it does not make a field receive a value
        ''' before it is read.
        ''' </summary>
        Public Shared Text0021, Text0022, Text0023, Text0024, Text0025, Text0026, Text0027, Text0028, Text0029, Text0030 As String
        ''' <summary>
        ''' Reading an unassigned field does not fail by itself; the difference shows in how it is
        ''' used. "Page " &amp; Text0035 gives "Page " because the &amp; operator treats Nothing as
        ''' empty, and Len(Text0035) gives 0, but Text0035.Length or Text0035.Trim() throws
        ''' NullReferenceException. So a text nobody assigned can show up as a blank rather than as
        ''' an error.
        ''' </summary>
        Public Shared Text0031, Text0032, Text0033, Text0034, Text0035, Text0036, Text0037, Text0038, Text0039, Text0040 As String
        ''' <summary>
        ''' Comparisons split the same way. With the = operator, Text0045 = "" is True while
        ''' Text0045 is still Nothing, whereas String.Equals(Text0045, "") is False and Text0045 Is
        ''' Nothing is True. String.IsNullOrEmpty treats both states alike, so use it when an
        ''' unassigned text and an assigned empty text must mean the same thing.
        ''' </summary>
        Public Shared Text0041, Text0042, Text0043, Text0044, Text0045, Text0046, Text0047, Text0048, Text0049, Text0050 As String
        ''' <summary>
        ''' None of the fields is ReadOnly or Const, so any code that can see RangeSweep, including
        ''' code in another assembly, can overwrite any text at any time. A later assignment
        ''' replaces the earlier one and nothing keeps the previous value, so restoring a text means
        ''' assigning it again from wherever it came from.
        ''' </summary>
        Public Shared Text0051, Text0052, Text0053, Text0054, Text0055, Text0056, Text0057, Text0058, Text0059, Text0060 As String
        ''' <summary>
        ''' Assigning a String to one of these fields is a single reference write, which .NET
        ''' performs atomically, so a reader on another thread sees either the old string or the new
        ''' one, never a mixture. A batch of fields assigned one after another has no such guarantee
        ''' as a group: another thread can read Text0061 already changed while Text0062 still holds
        ''' its old value.
        ''' </summary>
        Public Shared Text0061, Text0062, Text0063, Text0064, Text0065, Text0066, Text0067, Text0068, Text0069, Text0070 As String
        ''' <summary>
        ''' Visual Basic identifiers ignore case, so text0075 and TEXT0075 both name this line's
        ''' Text0075. Because RangeSweep is Partial, every other part of the class compiles into the
        ''' same type, and a member there whose name matches one of these, in any casing, is a
        ''' duplicate declaration and stops the build.
        ''' </summary>
        Public Shared Text0071, Text0072, Text0073, Text0074, Text0075, Text0076, Text0077, Text0078, Text0079, Text0080 As String
        ''' <summary>
        ''' Assigning a field raises no event and runs no code, so nothing is told that a text
        ''' changed. A screen that copied Text0085 into a control earlier keeps showing the old
        ''' string until some code reads the field again and copies it once more.
        ''' </summary>
        Public Shared Text0081, Text0082, Text0083, Text0084, Text0085, Text0086, Text0087, Text0088, Text0089, Text0090 As String
        ''' <summary>
        ''' To find the line that declares a given field N, compute ((N - 1) \ 10) * 10 + 1 with
        ''' integer division, which gives the first number on that line. For N = 100 this is (99 \
        ''' 10) * 10 + 1 = 91, so Text0100 closes this line rather than opening the next one.
        ''' </summary>
        Public Shared Text0091, Text0092, Text0093, Text0094, Text0095, Text0096, Text0097, Text0098, Text0099, Text0100 As String
        ''' <summary>
        ''' The same rule puts the start of each hundred at the head of a line: for N = 101, (100 \
        ''' 10) * 10 + 1 = 101. Ten full lines, holding Text0001 to Text0100, come before this one,
        ''' which matches (N - 1) \ 10 = 10.
        ''' </summary>
        Public Shared Text0101, Text0102, Text0103, Text0104, Text0105, Text0106, Text0107, Text0108, Text0109, Text0110 As String
        Public Shared Text0111, Text0112, Text0113, Text0114, Text0115, Text0116, Text0117, Text0118, Text0119, Text0120 As String
        Public Shared Text0121, Text0122, Text0123, Text0124, Text0125, Text0126, Text0127, Text0128, Text0129, Text0130 As String
        Public Shared Text0131, Text0132, Text0133, Text0134, Text0135, Text0136, Text0137, Text0138, Text0139, Text0140 As String
        Public Shared Text0141, Text0142, Text0143, Text0144, Text0145, Text0146, Text0147, Text0148, Text0149, Text0150 As String
        Public Shared Text0151, Text0152, Text0153, Text0154, Text0155, Text0156, Text0157, Text0158, Text0159, Text0160 As String
        Public Shared Text0161, Text0162, Text0163, Text0164, Text0165, Text0166, Text0167, Text0168, Text0169, Text0170 As String
        Public Shared Text0171, Text0172, Text0173, Text0174, Text0175, Text0176, Text0177, Text0178, Text0179, Text0180 As String
        Public Shared Text0181, Text0182, Text0183, Text0184, Text0185, Text0186, Text0187, Text0188, Text0189, Text0190 As String
        ''' <summary>
        ''' Strings are immutable reference objects, so an assignment such as Text0191 = Text0192
        ''' makes both fields refer to the same string object. Assigning Text0192 afterwards
        ''' replaces only its own reference; Text0191 keeps the earlier string.
        ''' </summary>
        Public Shared Text0191, Text0192, Text0193, Text0194, Text0195, Text0196, Text0197, Text0198, Text0199, Text0200 As String
        Public Shared Text0201, Text0202, Text0203, Text0204, Text0205, Text0206, Text0207, Text0208, Text0209, Text0210 As String
        Public Shared Text0211, Text0212, Text0213, Text0214, Text0215, Text0216, Text0217, Text0218, Text0219, Text0220 As String
        Public Shared Text0221, Text0222, Text0223, Text0224, Text0225, Text0226, Text0227, Text0228, Text0229, Text0230 As String
        Public Shared Text0231, Text0232, Text0233, Text0234, Text0235, Text0236, Text0237, Text0238, Text0239, Text0240 As String
        Public Shared Text0241, Text0242, Text0243, Text0244, Text0245, Text0246, Text0247, Text0248, Text0249, Text0250 As String
        Public Shared Text0251, Text0252, Text0253, Text0254, Text0255, Text0256, Text0257, Text0258, Text0259, Text0260 As String
        Public Shared Text0261, Text0262, Text0263, Text0264, Text0265, Text0266, Text0267, Text0268, Text0269, Text0270 As String
        Public Shared Text0271, Text0272, Text0273, Text0274, Text0275, Text0276, Text0277, Text0278, Text0279, Text0280 As String
        Public Shared Text0281, Text0282, Text0283, Text0284, Text0285, Text0286, Text0287, Text0288, Text0289, Text0290 As String
        ''' <summary>
        ''' A Public Shared field in a Public class is part of the assembly's public surface.
        ''' Compiled callers load it as a field, so turning one of these into a property later, even
        ''' with the same name and type, breaks those callers until they are rebuilt.
        ''' </summary>
        Public Shared Text0291, Text0292, Text0293, Text0294, Text0295, Text0296, Text0297, Text0298, Text0299, Text0300 As String
        Public Shared Text0301, Text0302, Text0303, Text0304, Text0305, Text0306, Text0307, Text0308, Text0309, Text0310 As String
        Public Shared Text0311, Text0312, Text0313, Text0314, Text0315, Text0316, Text0317, Text0318, Text0319, Text0320 As String
        Public Shared Text0321, Text0322, Text0323, Text0324, Text0325, Text0326, Text0327, Text0328, Text0329, Text0330 As String
        Public Shared Text0331, Text0332, Text0333, Text0334, Text0335, Text0336, Text0337, Text0338, Text0339, Text0340 As String
        Public Shared Text0341, Text0342, Text0343, Text0344, Text0345, Text0346, Text0347, Text0348, Text0349, Text0350 As String
        Public Shared Text0351, Text0352, Text0353, Text0354, Text0355, Text0356, Text0357, Text0358, Text0359, Text0360 As String
        Public Shared Text0361, Text0362, Text0363, Text0364, Text0365, Text0366, Text0367, Text0368, Text0369, Text0370 As String
        Public Shared Text0371, Text0372, Text0373, Text0374, Text0375, Text0376, Text0377, Text0378, Text0379, Text0380 As String
        Public Shared Text0381, Text0382, Text0383, Text0384, Text0385, Text0386, Text0387, Text0388, Text0389, Text0390 As String
        ''' <summary>
        ''' Code that reaches a text by a computed number instead of by name has only reflection to
        ''' do it with, since these lines declare no array or indexer.
        ''' GetType(RangeSweep).GetField("Text0400") finds this line's last field because it is
        ''' Public and Shared; GetField matches names case-sensitively unless
        ''' BindingFlags.IgnoreCase is passed, and it returns Nothing for a name with no field, such
        ''' as Text0000.
        ''' </summary>
        Public Shared Text0391, Text0392, Text0393, Text0394, Text0395, Text0396, Text0397, Text0398, Text0399, Text0400 As String
        Public Shared Text0401, Text0402, Text0403, Text0404, Text0405, Text0406, Text0407, Text0408, Text0409, Text0410 As String
        Public Shared Text0411, Text0412, Text0413, Text0414, Text0415, Text0416, Text0417, Text0418, Text0419, Text0420 As String
        Public Shared Text0421, Text0422, Text0423, Text0424, Text0425, Text0426, Text0427, Text0428, Text0429, Text0430 As String
        Public Shared Text0431, Text0432, Text0433, Text0434, Text0435, Text0436, Text0437, Text0438, Text0439, Text0440 As String
        Public Shared Text0441, Text0442, Text0443, Text0444, Text0445, Text0446, Text0447, Text0448, Text0449, Text0450 As String
        Public Shared Text0451, Text0452, Text0453, Text0454, Text0455, Text0456, Text0457, Text0458, Text0459, Text0460 As String
        Public Shared Text0461, Text0462, Text0463, Text0464, Text0465, Text0466, Text0467, Text0468, Text0469, Text0470 As String
        Public Shared Text0471, Text0472, Text0473, Text0474, Text0475, Text0476, Text0477, Text0478, Text0479, Text0480 As String
        Public Shared Text0481, Text0482, Text0483, Text0484, Text0485, Text0486, Text0487, Text0488, Text0489, Text0490 As String
        ''' <summary>
        ''' Building a name from a number needs the four-digit padding. N.ToString("0000") turns 7
        ''' into "0007" and 500 into "0500", so "Text" &amp; N.ToString("0000") gives the exact name
        ''' for every N from 1 to 2474, while "Text" &amp; N.ToString() would give "Text7", which
        ''' matches no field.
        ''' </summary>
        Public Shared Text0491, Text0492, Text0493, Text0494, Text0495, Text0496, Text0497, Text0498, Text0499, Text0500 As String
        Public Shared Text0501, Text0502, Text0503, Text0504, Text0505, Text0506, Text0507, Text0508, Text0509, Text0510 As String
        Public Shared Text0511, Text0512, Text0513, Text0514, Text0515, Text0516, Text0517, Text0518, Text0519, Text0520 As String
        Public Shared Text0521, Text0522, Text0523, Text0524, Text0525, Text0526, Text0527, Text0528, Text0529, Text0530 As String
        Public Shared Text0531, Text0532, Text0533, Text0534, Text0535, Text0536, Text0537, Text0538, Text0539, Text0540 As String
        Public Shared Text0541, Text0542, Text0543, Text0544, Text0545, Text0546, Text0547, Text0548, Text0549, Text0550 As String
        Public Shared Text0551, Text0552, Text0553, Text0554, Text0555, Text0556, Text0557, Text0558, Text0559, Text0560 As String
        Public Shared Text0561, Text0562, Text0563, Text0564, Text0565, Text0566, Text0567, Text0568, Text0569, Text0570 As String
        Public Shared Text0571, Text0572, Text0573, Text0574, Text0575, Text0576, Text0577, Text0578, Text0579, Text0580 As String
        Public Shared Text0581, Text0582, Text0583, Text0584, Text0585, Text0586, Text0587, Text0588, Text0589, Text0590 As String
        ''' <summary>
        ''' Type.GetFields promises no particular order, so code that lists every text through
        ''' reflection must sort the result itself. Because every number has four digits, an ordinal
        ''' sort by field name puts Text0599 before Text0600, which is the numeric order.
        ''' </summary>
        Public Shared Text0591, Text0592, Text0593, Text0594, Text0595, Text0596, Text0597, Text0598, Text0599, Text0600 As String
        Public Shared Text0601, Text0602, Text0603, Text0604, Text0605, Text0606, Text0607, Text0608, Text0609, Text0610 As String
        Public Shared Text0611, Text0612, Text0613, Text0614, Text0615, Text0616, Text0617, Text0618, Text0619, Text0620 As String
        Public Shared Text0621, Text0622, Text0623, Text0624, Text0625, Text0626, Text0627, Text0628, Text0629, Text0630 As String
        Public Shared Text0631, Text0632, Text0633, Text0634, Text0635, Text0636, Text0637, Text0638, Text0639, Text0640 As String
        Public Shared Text0641, Text0642, Text0643, Text0644, Text0645, Text0646, Text0647, Text0648, Text0649, Text0650 As String
        Public Shared Text0651, Text0652, Text0653, Text0654, Text0655, Text0656, Text0657, Text0658, Text0659, Text0660 As String
        Public Shared Text0661, Text0662, Text0663, Text0664, Text0665, Text0666, Text0667, Text0668, Text0669, Text0670 As String
        Public Shared Text0671, Text0672, Text0673, Text0674, Text0675, Text0676, Text0677, Text0678, Text0679, Text0680 As String
        Public Shared Text0681, Text0682, Text0683, Text0684, Text0685, Text0686, Text0687, Text0688, Text0689, Text0690 As String
        ''' <summary>
        ''' A string assigned to a Shared field stays reachable for as long as the application
        ''' domain lives, or until the field is given another value. Assigning Nothing to a field
        ''' that held a long text is what lets that text be collected.
        ''' </summary>
        Public Shared Text0691, Text0692, Text0693, Text0694, Text0695, Text0696, Text0697, Text0698, Text0699, Text0700 As String
        Public Shared Text0701, Text0702, Text0703, Text0704, Text0705, Text0706, Text0707, Text0708, Text0709, Text0710 As String
        Public Shared Text0711, Text0712, Text0713, Text0714, Text0715, Text0716, Text0717, Text0718, Text0719, Text0720 As String
        Public Shared Text0721, Text0722, Text0723, Text0724, Text0725, Text0726, Text0727, Text0728, Text0729, Text0730 As String
        Public Shared Text0731, Text0732, Text0733, Text0734, Text0735, Text0736, Text0737, Text0738, Text0739, Text0740 As String
        Public Shared Text0741, Text0742, Text0743, Text0744, Text0745, Text0746, Text0747, Text0748, Text0749, Text0750 As String
        Public Shared Text0751, Text0752, Text0753, Text0754, Text0755, Text0756, Text0757, Text0758, Text0759, Text0760 As String
        Public Shared Text0761, Text0762, Text0763, Text0764, Text0765, Text0766, Text0767, Text0768, Text0769, Text0770 As String
        Public Shared Text0771, Text0772, Text0773, Text0774, Text0775, Text0776, Text0777, Text0778, Text0779, Text0780 As String
        Public Shared Text0781, Text0782, Text0783, Text0784, Text0785, Text0786, Text0787, Text0788, Text0789, Text0790 As String
        ''' <summary>
        ''' With Option Strict On, a value typed as Object, such as the result of
        ''' FieldInfo.GetValue, cannot be assigned to one of these fields without an explicit
        ''' conversion like CStr or DirectCast. The compiler rejects the implicit narrowing instead
        ''' of converting at run time.
        ''' </summary>
        Public Shared Text0791, Text0792, Text0793, Text0794, Text0795, Text0796, Text0797, Text0798, Text0799, Text0800 As String
        Public Shared Text0801, Text0802, Text0803, Text0804, Text0805, Text0806, Text0807, Text0808, Text0809, Text0810 As String
        Public Shared Text0811, Text0812, Text0813, Text0814, Text0815, Text0816, Text0817, Text0818, Text0819, Text0820 As String
        Public Shared Text0821, Text0822, Text0823, Text0824, Text0825, Text0826, Text0827, Text0828, Text0829, Text0830 As String
        Public Shared Text0831, Text0832, Text0833, Text0834, Text0835, Text0836, Text0837, Text0838, Text0839, Text0840 As String
        Public Shared Text0841, Text0842, Text0843, Text0844, Text0845, Text0846, Text0847, Text0848, Text0849, Text0850 As String
        Public Shared Text0851, Text0852, Text0853, Text0854, Text0855, Text0856, Text0857, Text0858, Text0859, Text0860 As String
        Public Shared Text0861, Text0862, Text0863, Text0864, Text0865, Text0866, Text0867, Text0868, Text0869, Text0870 As String
        Public Shared Text0871, Text0872, Text0873, Text0874, Text0875, Text0876, Text0877, Text0878, Text0879, Text0880 As String
        Public Shared Text0881, Text0882, Text0883, Text0884, Text0885, Text0886, Text0887, Text0888, Text0889, Text0890 As String
        ''' <summary>
        ''' Because the fields are Shared, they are reached as RangeSweep.Text0900 with no instance.
        ''' Visual Basic still lets code reach them through an instance variable, with only a
        ''' warning, and the instance plays no part: every instance and the class name refer to the
        ''' one field.
        ''' </summary>
        Public Shared Text0891, Text0892, Text0893, Text0894, Text0895, Text0896, Text0897, Text0898, Text0899, Text0900 As String
        Public Shared Text0901, Text0902, Text0903, Text0904, Text0905, Text0906, Text0907, Text0908, Text0909, Text0910 As String
        Public Shared Text0911, Text0912, Text0913, Text0914, Text0915, Text0916, Text0917, Text0918, Text0919, Text0920 As String
        Public Shared Text0921, Text0922, Text0923, Text0924, Text0925, Text0926, Text0927, Text0928, Text0929, Text0930 As String
        Public Shared Text0931, Text0932, Text0933, Text0934, Text0935, Text0936, Text0937, Text0938, Text0939, Text0940 As String
        Public Shared Text0941, Text0942, Text0943, Text0944, Text0945, Text0946, Text0947, Text0948, Text0949, Text0950 As String
        Public Shared Text0951, Text0952, Text0953, Text0954, Text0955, Text0956, Text0957, Text0958, Text0959, Text0960 As String
        Public Shared Text0961, Text0962, Text0963, Text0964, Text0965, Text0966, Text0967, Text0968, Text0969, Text0970 As String
        Public Shared Text0971, Text0972, Text0973, Text0974, Text0975, Text0976, Text0977, Text0978, Text0979, Text0980 As String
        ''' <summary>
        ''' The line-finding rule still holds at this last line below one thousand: for N = 990,
        ''' (989 \ 10) * 10 + 1 = 981, the first field here. The next declaration holds Text0991 to
        ''' Text1000, where Text1000 is the first field whose number needs all four digits.
        ''' </summary>
        Public Shared Text0981, Text0982, Text0983, Text0984, Text0985, Text0986, Text0987, Text0988, Text0989, Text0990 As String
        ''' <summary>
        ''' The numbers are padded to four digits so that alphabetical member lists, such as
        ''' IntelliSense and the object browser, match numeric order: Text0999 comes before
        ''' Text1000. A name written without padding, such as Text999, is a different identifier
        ''' that does not exist here, so it fails to compile.
        ''' </summary>
        Public Shared Text0991, Text0992, Text0993, Text0994, Text0995, Text0996, Text0997, Text0998, Text0999, Text1000 As String
        ''' <summary>
        ''' From here the numbers have four significant digits and the padding adds no zeros. For N
        ''' = 1005, ((1005 - 1) \ 10) * 10 + 1 = 1001, so Text1005 sits on this line.
        ''' </summary>
        Public Shared Text1001, Text1002, Text1003, Text1004, Text1005, Text1006, Text1007, Text1008, Text1009, Text1010 As String
        Public Shared Text1011, Text1012, Text1013, Text1014, Text1015, Text1016, Text1017, Text1018, Text1019, Text1020 As String
        Public Shared Text1021, Text1022, Text1023, Text1024, Text1025, Text1026, Text1027, Text1028, Text1029, Text1030 As String
        Public Shared Text1031, Text1032, Text1033, Text1034, Text1035, Text1036, Text1037, Text1038, Text1039, Text1040 As String
        Public Shared Text1041, Text1042, Text1043, Text1044, Text1045, Text1046, Text1047, Text1048, Text1049, Text1050 As String
        Public Shared Text1051, Text1052, Text1053, Text1054, Text1055, Text1056, Text1057, Text1058, Text1059, Text1060 As String
        Public Shared Text1061, Text1062, Text1063, Text1064, Text1065, Text1066, Text1067, Text1068, Text1069, Text1070 As String
        Public Shared Text1071, Text1072, Text1073, Text1074, Text1075, Text1076, Text1077, Text1078, Text1079, Text1080 As String
        Public Shared Text1081, Text1082, Text1083, Text1084, Text1085, Text1086, Text1087, Text1088, Text1089, Text1090 As String
        Public Shared Text1091, Text1092, Text1093, Text1094, Text1095, Text1096, Text1097, Text1098, Text1099, Text1100 As String
        Public Shared Text1101, Text1102, Text1103, Text1104, Text1105, Text1106, Text1107, Text1108, Text1109, Text1110 As String
        Public Shared Text1111, Text1112, Text1113, Text1114, Text1115, Text1116, Text1117, Text1118, Text1119, Text1120 As String
        Public Shared Text1121, Text1122, Text1123, Text1124, Text1125, Text1126, Text1127, Text1128, Text1129, Text1130 As String
        ''' <summary>
        ''' The position of field N within its line is ((N - 1) Mod 10) + 1. For N = 1137, (1136 Mod
        ''' 10) + 1 = 7, and Text1137 is indeed the seventh name here; a field whose number ends in
        ''' 0 always comes tenth, since (N - 1) Mod 10 is then 9.
        ''' </summary>
        Public Shared Text1131, Text1132, Text1133, Text1134, Text1135, Text1136, Text1137, Text1138, Text1139, Text1140 As String
        Public Shared Text1141, Text1142, Text1143, Text1144, Text1145, Text1146, Text1147, Text1148, Text1149, Text1150 As String
        Public Shared Text1151, Text1152, Text1153, Text1154, Text1155, Text1156, Text1157, Text1158, Text1159, Text1160 As String
        Public Shared Text1161, Text1162, Text1163, Text1164, Text1165, Text1166, Text1167, Text1168, Text1169, Text1170 As String
        Public Shared Text1171, Text1172, Text1173, Text1174, Text1175, Text1176, Text1177, Text1178, Text1179, Text1180 As String
        Public Shared Text1181, Text1182, Text1183, Text1184, Text1185, Text1186, Text1187, Text1188, Text1189, Text1190 As String
        Public Shared Text1191, Text1192, Text1193, Text1194, Text1195, Text1196, Text1197, Text1198, Text1199, Text1200 As String
        Public Shared Text1201, Text1202, Text1203, Text1204, Text1205, Text1206, Text1207, Text1208, Text1209, Text1210 As String
        Public Shared Text1211, Text1212, Text1213, Text1214, Text1215, Text1216, Text1217, Text1218, Text1219, Text1220 As String
        Public Shared Text1221, Text1222, Text1223, Text1224, Text1225, Text1226, Text1227, Text1228, Text1229, Text1230 As String
        ''' <summary>
        ''' Two threads that assign the same field at nearly the same moment both succeed; whichever
        ''' write lands last is the value every later reader sees, and no lock on these lines orders
        ''' the writes. Code that must replace many texts as one step needs its own lock around both
        ''' the writes and the reads.
        ''' </summary>
        Public Shared Text1231, Text1232, Text1233, Text1234, Text1235, Text1236, Text1237, Text1238, Text1239, Text1240 As String
        Public Shared Text1241, Text1242, Text1243, Text1244, Text1245, Text1246, Text1247, Text1248, Text1249, Text1250 As String
        Public Shared Text1251, Text1252, Text1253, Text1254, Text1255, Text1256, Text1257, Text1258, Text1259, Text1260 As String
        Public Shared Text1261, Text1262, Text1263, Text1264, Text1265, Text1266, Text1267, Text1268, Text1269, Text1270 As String
        Public Shared Text1271, Text1272, Text1273, Text1274, Text1275, Text1276, Text1277, Text1278, Text1279, Text1280 As String
        Public Shared Text1281, Text1282, Text1283, Text1284, Text1285, Text1286, Text1287, Text1288, Text1289, Text1290 As String
        Public Shared Text1291, Text1292, Text1293, Text1294, Text1295, Text1296, Text1297, Text1298, Text1299, Text1300 As String
        Public Shared Text1301, Text1302, Text1303, Text1304, Text1305, Text1306, Text1307, Text1308, Text1309, Text1310 As String
        Public Shared Text1311, Text1312, Text1313, Text1314, Text1315, Text1316, Text1317, Text1318, Text1319, Text1320 As String
        Public Shared Text1321, Text1322, Text1323, Text1324, Text1325, Text1326, Text1327, Text1328, Text1329, Text1330 As String
        ''' <summary>
        ''' Each field is declared As String and nothing more, so a text can be any length, the
        ''' empty string, or Nothing. The declarations put no limit on content; a caller that needs
        ''' a non-empty text has to check for it where the text is used.
        ''' </summary>
        Public Shared Text1331, Text1332, Text1333, Text1334, Text1335, Text1336, Text1337, Text1338, Text1339, Text1340 As String
        Public Shared Text1341, Text1342, Text1343, Text1344, Text1345, Text1346, Text1347, Text1348, Text1349, Text1350 As String
        Public Shared Text1351, Text1352, Text1353, Text1354, Text1355, Text1356, Text1357, Text1358, Text1359, Text1360 As String
        Public Shared Text1361, Text1362, Text1363, Text1364, Text1365, Text1366, Text1367, Text1368, Text1369, Text1370 As String
        Public Shared Text1371, Text1372, Text1373, Text1374, Text1375, Text1376, Text1377, Text1378, Text1379, Text1380 As String
        Public Shared Text1381, Text1382, Text1383, Text1384, Text1385, Text1386, Text1387, Text1388, Text1389, Text1390 As String
        Public Shared Text1391, Text1392, Text1393, Text1394, Text1395, Text1396, Text1397, Text1398, Text1399, Text1400 As String
        Public Shared Text1401, Text1402, Text1403, Text1404, Text1405, Text1406, Text1407, Text1408, Text1409, Text1410 As String
        Public Shared Text1411, Text1412, Text1413, Text1414, Text1415, Text1416, Text1417, Text1418, Text1419, Text1420 As String
        Public Shared Text1421, Text1422, Text1423, Text1424, Text1425, Text1426, Text1427, Text1428, Text1429, Text1430 As String
        Public Shared Text1431, Text1432, Text1433, Text1434, Text1435, Text1436, Text1437, Text1438, Text1439, Text1440 As String
        Public Shared Text1441, Text1442, Text1443, Text1444, Text1445, Text1446, Text1447, Text1448, Text1449, Text1450 As String
        Public Shared Text1451, Text1452, Text1453, Text1454, Text1455, Text1456, Text1457, Text1458, Text1459, Text1460 As String
        Public Shared Text1461, Text1462, Text1463, Text1464, Text1465, Text1466, Text1467, Text1468, Text1469, Text1470 As String
        Public Shared Text1471, Text1472, Text1473, Text1474, Text1475, Text1476, Text1477, Text1478, Text1479, Text1480 As String
        Public Shared Text1481, Text1482, Text1483, Text1484, Text1485, Text1486, Text1487, Text1488, Text1489, Text1490 As String
        ''' <summary>
        ''' Through reflection a Shared field is read with FieldInfo.GetValue(Nothing) and written
        ''' with FieldInfo.SetValue(Nothing, value), the Nothing standing for the absent instance.
        ''' SetValue checks the value's type only at run time, so assigning an Integer to Text1500
        ''' that way throws ArgumentException instead of being caught by the compiler.
        ''' </summary>
        Public Shared Text1491, Text1492, Text1493, Text1494, Text1495, Text1496, Text1497, Text1498, Text1499, Text1500 As String
        Public Shared Text1501, Text1502, Text1503, Text1504, Text1505, Text1506, Text1507, Text1508, Text1509, Text1510 As String
        Public Shared Text1511, Text1512, Text1513, Text1514, Text1515, Text1516, Text1517, Text1518, Text1519, Text1520 As String
        Public Shared Text1521, Text1522, Text1523, Text1524, Text1525, Text1526, Text1527, Text1528, Text1529, Text1530 As String
        Public Shared Text1531, Text1532, Text1533, Text1534, Text1535, Text1536, Text1537, Text1538, Text1539, Text1540 As String
        Public Shared Text1541, Text1542, Text1543, Text1544, Text1545, Text1546, Text1547, Text1548, Text1549, Text1550 As String
        Public Shared Text1551, Text1552, Text1553, Text1554, Text1555, Text1556, Text1557, Text1558, Text1559, Text1560 As String
        Public Shared Text1561, Text1562, Text1563, Text1564, Text1565, Text1566, Text1567, Text1568, Text1569, Text1570 As String
        Public Shared Text1571, Text1572, Text1573, Text1574, Text1575, Text1576, Text1577, Text1578, Text1579, Text1580 As String
        Public Shared Text1581, Text1582, Text1583, Text1584, Text1585, Text1586, Text1587, Text1588, Text1589, Text1590 As String
        Public Shared Text1591, Text1592, Text1593, Text1594, Text1595, Text1596, Text1597, Text1598, Text1599, Text1600 As String
        Public Shared Text1601, Text1602, Text1603, Text1604, Text1605, Text1606, Text1607, Text1608, Text1609, Text1610 As String
        Public Shared Text1611, Text1612, Text1613, Text1614, Text1615, Text1616, Text1617, Text1618, Text1619, Text1620 As String
        Public Shared Text1621, Text1622, Text1623, Text1624, Text1625, Text1626, Text1627, Text1628, Text1629, Text1630 As String
        Public Shared Text1631, Text1632, Text1633, Text1634, Text1635, Text1636, Text1637, Text1638, Text1639, Text1640 As String
        Public Shared Text1641, Text1642, Text1643, Text1644, Text1645, Text1646, Text1647, Text1648, Text1649, Text1650 As String
        Public Shared Text1651, Text1652, Text1653, Text1654, Text1655, Text1656, Text1657, Text1658, Text1659, Text1660 As String
        Public Shared Text1661, Text1662, Text1663, Text1664, Text1665, Text1666, Text1667, Text1668, Text1669, Text1670 As String
        Public Shared Text1671, Text1672, Text1673, Text1674, Text1675, Text1676, Text1677, Text1678, Text1679, Text1680 As String
        Public Shared Text1681, Text1682, Text1683, Text1684, Text1685, Text1686, Text1687, Text1688, Text1689, Text1690 As String
        Public Shared Text1691, Text1692, Text1693, Text1694, Text1695, Text1696, Text1697, Text1698, Text1699, Text1700 As String
        Public Shared Text1701, Text1702, Text1703, Text1704, Text1705, Text1706, Text1707, Text1708, Text1709, Text1710 As String
        Public Shared Text1711, Text1712, Text1713, Text1714, Text1715, Text1716, Text1717, Text1718, Text1719, Text1720 As String
        Public Shared Text1721, Text1722, Text1723, Text1724, Text1725, Text1726, Text1727, Text1728, Text1729, Text1730 As String
        ''' <summary>
        ''' Because numbering starts at 1 with no gaps, TextN is always the N-th field declared. A
        ''' zero-based index i therefore maps to Text(i + 1): index 1739 names Text1740, the last
        ''' field on this line, and using the index itself would name Text1739 instead.
        ''' </summary>
        Public Shared Text1731, Text1732, Text1733, Text1734, Text1735, Text1736, Text1737, Text1738, Text1739, Text1740 As String
        Public Shared Text1741, Text1742, Text1743, Text1744, Text1745, Text1746, Text1747, Text1748, Text1749, Text1750 As String
        Public Shared Text1751, Text1752, Text1753, Text1754, Text1755, Text1756, Text1757, Text1758, Text1759, Text1760 As String
        Public Shared Text1761, Text1762, Text1763, Text1764, Text1765, Text1766, Text1767, Text1768, Text1769, Text1770 As String
        Public Shared Text1771, Text1772, Text1773, Text1774, Text1775, Text1776, Text1777, Text1778, Text1779, Text1780 As String
        Public Shared Text1781, Text1782, Text1783, Text1784, Text1785, Text1786, Text1787, Text1788, Text1789, Text1790 As String
        Public Shared Text1791, Text1792, Text1793, Text1794, Text1795, Text1796, Text1797, Text1798, Text1799, Text1800 As String
        Public Shared Text1801, Text1802, Text1803, Text1804, Text1805, Text1806, Text1807, Text1808, Text1809, Text1810 As String
        Public Shared Text1811, Text1812, Text1813, Text1814, Text1815, Text1816, Text1817, Text1818, Text1819, Text1820 As String
        Public Shared Text1821, Text1822, Text1823, Text1824, Text1825, Text1826, Text1827, Text1828, Text1829, Text1830 As String
        Public Shared Text1831, Text1832, Text1833, Text1834, Text1835, Text1836, Text1837, Text1838, Text1839, Text1840 As String
        Public Shared Text1841, Text1842, Text1843, Text1844, Text1845, Text1846, Text1847, Text1848, Text1849, Text1850 As String
        Public Shared Text1851, Text1852, Text1853, Text1854, Text1855, Text1856, Text1857, Text1858, Text1859, Text1860 As String
        ''' <summary>
        ''' The texts live for the whole application domain, so values assigned in one test or one
        ''' run of a routine are still there in the next within the same process. Starting from a
        ''' known state means assigning each text involved back to its starting value.
        ''' </summary>
        Public Shared Text1861, Text1862, Text1863, Text1864, Text1865, Text1866, Text1867, Text1868, Text1869, Text1870 As String
        Public Shared Text1871, Text1872, Text1873, Text1874, Text1875, Text1876, Text1877, Text1878, Text1879, Text1880 As String
        Public Shared Text1881, Text1882, Text1883, Text1884, Text1885, Text1886, Text1887, Text1888, Text1889, Text1890 As String
        Public Shared Text1891, Text1892, Text1893, Text1894, Text1895, Text1896, Text1897, Text1898, Text1899, Text1900 As String
        Public Shared Text1901, Text1902, Text1903, Text1904, Text1905, Text1906, Text1907, Text1908, Text1909, Text1910 As String
        Public Shared Text1911, Text1912, Text1913, Text1914, Text1915, Text1916, Text1917, Text1918, Text1919, Text1920 As String
        Public Shared Text1921, Text1922, Text1923, Text1924, Text1925, Text1926, Text1927, Text1928, Text1929, Text1930 As String
        Public Shared Text1931, Text1932, Text1933, Text1934, Text1935, Text1936, Text1937, Text1938, Text1939, Text1940 As String
        Public Shared Text1941, Text1942, Text1943, Text1944, Text1945, Text1946, Text1947, Text1948, Text1949, Text1950 As String
        Public Shared Text1951, Text1952, Text1953, Text1954, Text1955, Text1956, Text1957, Text1958, Text1959, Text1960 As String
        Public Shared Text1961, Text1962, Text1963, Text1964, Text1965, Text1966, Text1967, Text1968, Text1969, Text1970 As String
        Public Shared Text1971, Text1972, Text1973, Text1974, Text1975, Text1976, Text1977, Text1978, Text1979, Text1980 As String
        Public Shared Text1981, Text1982, Text1983, Text1984, Text1985, Text1986, Text1987, Text1988, Text1989, Text1990 As String
        ''' <summary>
        ''' Text2000 at the end of this line is the 2000th field; (2000 - 1) \ 10 = 199 full lines
        ''' come before this one, and the line that opens with Text2001 follows.
        ''' </summary>
        Public Shared Text1991, Text1992, Text1993, Text1994, Text1995, Text1996, Text1997, Text1998, Text1999, Text2000 As String
        Public Shared Text2001, Text2002, Text2003, Text2004, Text2005, Text2006, Text2007, Text2008, Text2009, Text2010 As String
        Public Shared Text2011, Text2012, Text2013, Text2014, Text2015, Text2016, Text2017, Text2018, Text2019, Text2020 As String
        Public Shared Text2021, Text2022, Text2023, Text2024, Text2025, Text2026, Text2027, Text2028, Text2029, Text2030 As String
        Public Shared Text2031, Text2032, Text2033, Text2034, Text2035, Text2036, Text2037, Text2038, Text2039, Text2040 As String
        Public Shared Text2041, Text2042, Text2043, Text2044, Text2045, Text2046, Text2047, Text2048, Text2049, Text2050 As String
        Public Shared Text2051, Text2052, Text2053, Text2054, Text2055, Text2056, Text2057, Text2058, Text2059, Text2060 As String
        Public Shared Text2061, Text2062, Text2063, Text2064, Text2065, Text2066, Text2067, Text2068, Text2069, Text2070 As String
        Public Shared Text2071, Text2072, Text2073, Text2074, Text2075, Text2076, Text2077, Text2078, Text2079, Text2080 As String
        Public Shared Text2081, Text2082, Text2083, Text2084, Text2085, Text2086, Text2087, Text2088, Text2089, Text2090 As String
        Public Shared Text2091, Text2092, Text2093, Text2094, Text2095, Text2096, Text2097, Text2098, Text2099, Text2100 As String
        Public Shared Text2101, Text2102, Text2103, Text2104, Text2105, Text2106, Text2107, Text2108, Text2109, Text2110 As String
        Public Shared Text2111, Text2112, Text2113, Text2114, Text2115, Text2116, Text2117, Text2118, Text2119, Text2120 As String
        Public Shared Text2121, Text2122, Text2123, Text2124, Text2125, Text2126, Text2127, Text2128, Text2129, Text2130 As String
        ''' <summary>
        ''' This file sets Option Strict and Option Explicit but not Option Compare, so the project
        ''' setting decides whether = and &lt;&gt; on these strings compare by binary value or by
        ''' text. Under Option Compare Text, "OK" = "ok" is True; under Binary it is False.
        ''' </summary>
        Public Shared Text2131, Text2132, Text2133, Text2134, Text2135, Text2136, Text2137, Text2138, Text2139, Text2140 As String
        Public Shared Text2141, Text2142, Text2143, Text2144, Text2145, Text2146, Text2147, Text2148, Text2149, Text2150 As String
        Public Shared Text2151, Text2152, Text2153, Text2154, Text2155, Text2156, Text2157, Text2158, Text2159, Text2160 As String
        Public Shared Text2161, Text2162, Text2163, Text2164, Text2165, Text2166, Text2167, Text2168, Text2169, Text2170 As String
        Public Shared Text2171, Text2172, Text2173, Text2174, Text2175, Text2176, Text2177, Text2178, Text2179, Text2180 As String
        Public Shared Text2181, Text2182, Text2183, Text2184, Text2185, Text2186, Text2187, Text2188, Text2189, Text2190 As String
        Public Shared Text2191, Text2192, Text2193, Text2194, Text2195, Text2196, Text2197, Text2198, Text2199, Text2200 As String
        Public Shared Text2201, Text2202, Text2203, Text2204, Text2205, Text2206, Text2207, Text2208, Text2209, Text2210 As String
        Public Shared Text2211, Text2212, Text2213, Text2214, Text2215, Text2216, Text2217, Text2218, Text2219, Text2220 As String
        Public Shared Text2221, Text2222, Text2223, Text2224, Text2225, Text2226, Text2227, Text2228, Text2229, Text2230 As String
        ''' <summary>
        ''' Every field occupies one reference slot in the class's static storage whether or not it
        ''' is ever assigned. In a 64-bit process a reference takes 8 bytes, so the 2474 text fields
        ''' take 2474 * 8 = 19,792 bytes before any string is stored.
        ''' </summary>
        Public Shared Text2231, Text2232, Text2233, Text2234, Text2235, Text2236, Text2237, Text2238, Text2239, Text2240 As String
        Public Shared Text2241, Text2242, Text2243, Text2244, Text2245, Text2246, Text2247, Text2248, Text2249, Text2250 As String
        Public Shared Text2251, Text2252, Text2253, Text2254, Text2255, Text2256, Text2257, Text2258, Text2259, Text2260 As String
        Public Shared Text2261, Text2262, Text2263, Text2264, Text2265, Text2266, Text2267, Text2268, Text2269, Text2270 As String
        Public Shared Text2271, Text2272, Text2273, Text2274, Text2275, Text2276, Text2277, Text2278, Text2279, Text2280 As String
        Public Shared Text2281, Text2282, Text2283, Text2284, Text2285, Text2286, Text2287, Text2288, Text2289, Text2290 As String
        Public Shared Text2291, Text2292, Text2293, Text2294, Text2295, Text2296, Text2297, Text2298, Text2299, Text2300 As String
        Public Shared Text2301, Text2302, Text2303, Text2304, Text2305, Text2306, Text2307, Text2308, Text2309, Text2310 As String
        Public Shared Text2311, Text2312, Text2313, Text2314, Text2315, Text2316, Text2317, Text2318, Text2319, Text2320 As String
        Public Shared Text2321, Text2322, Text2323, Text2324, Text2325, Text2326, Text2327, Text2328, Text2329, Text2330 As String
        Public Shared Text2331, Text2332, Text2333, Text2334, Text2335, Text2336, Text2337, Text2338, Text2339, Text2340 As String
        Public Shared Text2341, Text2342, Text2343, Text2344, Text2345, Text2346, Text2347, Text2348, Text2349, Text2350 As String
        Public Shared Text2351, Text2352, Text2353, Text2354, Text2355, Text2356, Text2357, Text2358, Text2359, Text2360 As String
        Public Shared Text2361, Text2362, Text2363, Text2364, Text2365, Text2366, Text2367, Text2368, Text2369, Text2370 As String
        Public Shared Text2371, Text2372, Text2373, Text2374, Text2375, Text2376, Text2377, Text2378, Text2379, Text2380 As String
        Public Shared Text2381, Text2382, Text2383, Text2384, Text2385, Text2386, Text2387, Text2388, Text2389, Text2390 As String
        ''' <summary>
        ''' New texts are appended at the end, so every existing name keeps its number. Inserting
        ''' one in the middle would shift every later field by one, and every reference to those
        ''' later names would then point at a different text.
        ''' </summary>
        Public Shared Text2391, Text2392, Text2393, Text2394, Text2395, Text2396, Text2397, Text2398, Text2399, Text2400 As String
        Public Shared Text2401, Text2402, Text2403, Text2404, Text2405, Text2406, Text2407, Text2408, Text2409, Text2410 As String
        Public Shared Text2411, Text2412, Text2413, Text2414, Text2415, Text2416, Text2417, Text2418, Text2419, Text2420 As String
        Public Shared Text2421, Text2422, Text2423, Text2424, Text2425, Text2426, Text2427, Text2428, Text2429, Text2430 As String
        Public Shared Text2431, Text2432, Text2433, Text2434, Text2435, Text2436, Text2437, Text2438, Text2439, Text2440 As String
        Public Shared Text2441, Text2442, Text2443, Text2444, Text2445, Text2446, Text2447, Text2448, Text2449, Text2450 As String
        Public Shared Text2451, Text2452, Text2453, Text2454, Text2455, Text2456, Text2457, Text2458, Text2459, Text2460 As String
        ''' <summary>
        ''' This is the last line with ten names; Text2470 closes it. For N = 2473 the rule gives
        ''' (2472 \ 10) * 10 + 1 = 2471, which points at the short line that follows, not at a full
        ''' line of ten.
        ''' </summary>
        Public Shared Text2461, Text2462, Text2463, Text2464, Text2465, Text2466, Text2467, Text2468, Text2469, Text2470 As String
        ''' <summary>
        ''' This short last line brings the total to 2474 fields, Text0001 to Text2474, with no
        ''' gaps. Numbering starts at 1, not 0, so any code that turns an index into a name or a
        ''' name into an index has to use the same base. A new text goes here as Text2475. Renaming
        ''' or renumbering an existing field breaks every reference to it at compile time. That is
        ''' the only guard here, because no list or count of the fields is kept anywhere in this
        ''' class.
        ''' </summary>
        Public Shared Text2471, Text2472, Text2473, Text2474 As String
        ''' <summary>
        ''' Further hidden strings that the grid column styles and the tree read.
        ''' </summary>
        Public Shared PreviewTag, LineBreakText, LineBreak, DataCellSignifier, QuoteEscape1 As String
        ''' <summary>
        ''' The five separators are numbered from 1, like the texts, and are also Nothing until
        ''' assigned. Joined with &amp;, an unassigned separator contributes nothing: "a" &amp;
        ''' ValueDisplaySeparator1 &amp; "b" gives "ab".
        ''' </summary>
        Public Shared ValueDisplaySeparator1, ValueDisplaySeparator2, ValueDisplaySeparator3, ValueDisplaySeparator4, ValueDisplaySeparator5 As String
        ''' <summary>
        ''' Open and close each come in three fields, but nothing here ties FilterFieldOpen2 to
        ''' FilterFieldClose2 beyond the suffix. If only one of a pair is assigned, the other stays
        ''' Nothing, so "[" &amp; "x" &amp; FilterFieldClose1 gives "[x" while FilterFieldClose1 is
        ''' unassigned.
        ''' </summary>
        Public Shared FilterFieldOpen1, FilterFieldOpen2, FilterFieldOpen3, FilterFieldClose1, FilterFieldClose2, FilterFieldClose3 As String
        ''' <summary>
        ''' As with the texts, an unassigned FilterEmptyValue field is Nothing, which = treats as
        ''' equal to "" but Is Nothing and String.Equals do not. A check on these values must use
        ''' the same test everywhere, or an empty string and an unassigned field will be handled
        ''' differently.
        ''' </summary>
        Public Shared FilterEmptyValue1, FilterEmptyValue2, FilterEmptyValue3 As String
        ''' <summary>
        ''' ActiveProfile is a plain field, not a property, so assigning it runs no code. No
        ''' TextNNNN field changes when the profile changes, and nothing here connects the two.
        ''' Until something assigns it, it holds the default value of the Profile type. Like the
        ''' texts, there is one copy, shared by every form and every thread, and reading or writing
        ''' it takes no lock.
        ''' </summary>
        Public Shared ActiveProfile As Profile
    End Class

    ''' <summary>
    ''' The type of RangeSweep.ActiveProfile.
    ''' </summary>
    Public Class Profile
    End Class
End Namespace
