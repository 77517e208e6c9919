<?xml version="1.0" encoding="utf-8"?>
<styleLibrary defaultStyleSet="Default">
	<styleSet name="Default">
		<role name="Base">
			<state name="Normal">
				<appearance FontData.Name="Tahoma" />
			</state>
		</role>
		<role name="GridHeader" buttonStyle="Flat">
			<state name="Normal">
				<appearance BackColor="224, 232, 244" ForeColor="Navy" FontData.Bold="True" />
			</state>
		</role>
		<role name="GridRow">
			<state name="Selected">
				<appearance BackColor="49, 106, 197" ForeColor="White" />
			</state>
		</role>
		<role name="TreeNode">
			<state name="Selected">
				<appearance BackColor="49, 106, 197" ForeColor="White" />
			</state>
		</role>
	</styleSet>
</styleLibrary>
